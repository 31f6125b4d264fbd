using System;

namespace ExprLn {
	internal class DTurb3d {
		/// <summary>
		/// Averages the vector results of func over octaves, weighting each by 1/frequency. With
		/// octave 0 or less, it returns a zero vector.
		/// </summary>
		public static p3d com(p3d src, int octave, Func<p3d, p3d> func) {
			p3d n;
			p3d n2;
			// This is copied from src so the loop can overwrite its fields without changing the
			// caller's point.
			var n3 = new p3d(src);
			n = new p3d();
			n.x = (n.y = (n.z = 0.0));
			var n4 = 1.0;
			var n5 = 0.0;
			if(octave > 0) {
				for(var n6 = 0; n6 < octave; ++n6) {
					n3.x = src.x * n4 + 123.456;
					n3.y = src.y * n4 + 654.321;
					n3.z = src.z * n4 + 972.143;
					n5 += 1.0 / n4;
					n2 = func(n3);
					n.x += n2.x / n4;
					n.y += n2.y / n4;
					n.z += n2.z / n4;
					n4 *= 2.0;
				}
				// Dividing by the weight total keeps the result a weighted mean. For 2 octaves the
				// total is 1.5.
				n.x /= n5;
				n.y /= n5;
				n.z /= n5;
			}
			return n;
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
