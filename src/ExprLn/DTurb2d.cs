/*
 * Averages a vector-valued noise function over octaves: com samples func at the point scaled by 1,
 * 2, 4, ..., weights each sample by the inverse scale, and divides by the weight total. The four
 * wrappers differ only in which DNoise2d function they pass.
 */
using System;

namespace ExprLn {
	internal class DTurb2d {
		public static p2d com(p2d src, int octave, Func<p2d, p2d> func) {
			p2d res;
			var pp = new p2d(src);
			res = new p2d();
			var amp = 1.0;
			var nrm = 0.0;
			// With octave zero or less, res is returned exactly as constructed.
			if(octave > 0) {
				for(var i = 0; i < octave; ++i) {
					pp.x = src.x * amp + 123.456;
					pp.y = src.y * amp + 654.321;
					nrm += 1.0 / amp;
					var d = func(pp);
					res.x += d.x / amp;
					res.y += d.y / amp;
					amp *= 2.0;
				}
				res.x /= nrm;
				res.y /= nrm;
			}
			return res;
		}
		public static p2d dturb(p2d src, int octave) {
			return com(src, octave, DNoise2d.dnoise);
		}
		public static p2d Tile(p2d src, int octave) {
			return com(src, octave, DNoise2d.Tile);
		}
		public static p2d Linear(p2d src, int octave) {
			return com(src, octave, DNoise2d.Linear);
		}
		public static p2d Special(p2d src, int octave) {
			return com(src, octave, DNoise2d.Special);
		}
	}
}
