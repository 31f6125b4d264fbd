using System;

namespace ExprLn {
	internal class DTurb2d {
		/// <summary>
		/// A 2D counterpart of DTurb3d.com. With octave 0 or less, it skips the loop and the
		/// division, so it returns the zero vector from new p2d().
		/// </summary>
		public static p2d com(p2d src, int octave, Func<p2d, p2d> func) {
			p2d n;
			// This is a working copy of src, rewritten on each octave, so src itself is never
			// modified.
			var n2 = new p2d(src);
			n = new p2d();
			var n3 = 1.0;
			var n4 = 0.0;
			if(octave > 0) {
				for(var n5 = 0; n5 < octave; ++n5) {
					n2.x = src.x * n3 + 123.456;
					n2.y = src.y * n3 + 654.321;
					n4 += 1.0 / n3;
					var n6 = func(n2);
					n.x += n6.x / n3;
					n.y += n6.y / n3;
					n3 *= 2.0;
				}
				// Dividing by the weights, for example 1 + 0.5 = 1.5, turns the sum into a
				// weighted mean.
				n.x /= n4;
				n.y /= n4;
			}
			return n;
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
