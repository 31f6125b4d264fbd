/*
 * Does the same octave averaging as the 2D vector version on three components, with a third fixed
 * offset for z; res is zeroed explicitly, so octave zero or less yields (0,0,0).
 */
using System;

namespace ExprLn {
	internal class DTurb3d {
		public static p3d com(p3d src, int octave, Func<p3d, p3d> func) {
			p3d res;
			p3d d;
			var pp = new p3d(src);
			res = new p3d();
			res.x = (res.y = (res.z = 0.0));
			var amp = 1.0;
			var nrm = 0.0;
			if(octave > 0) {
				for(var i = 0; i < octave; ++i) {
					pp.x = src.x * amp + 123.456;
					pp.y = src.y * amp + 654.321;
					pp.z = src.z * amp + 972.143;
					// For octave 3 the weights are 1, 0.5 and 0.25, so nrm reaches 1.75 and the
					// result is a weighted mean of the three samples.
					nrm += 1.0 / amp;
					d = func(pp);
					res.x += d.x / amp;
					res.y += d.y / amp;
					res.z += d.z / amp;
					amp *= 2.0;
				}
				res.x /= nrm;
				res.y /= nrm;
				res.z /= nrm;
			}
			return res;
		}
		public static p3d dturb(p3d src, int octave) {
			return com(src, octave, DNoise3d.dnoise);
		}
		public static p3d Tile(p3d src, int octave) {
			return com(src, octave, DNoise3d.Tile);
		}
		public p3d Linear(p3d src, int octave) {
			return com(src, octave, DNoise3d.Linear);
		}
		public static p3d Special(p3d src, int octave) {
			return com(src, octave, DNoise3d.Special);
		}
	}
}
