using System;

namespace ExprLn {
	/// <summary>
	/// Sums octaves of a 2D noise function, each at twice the previous frequency and half the
	/// weight, divided by the total weight.
	/// </summary>
	internal class Turb2d {
		public static double com(p2d src, int octave, Func<p2d, double> func) {
			int n;
			var n2 = new p2d();
			double result;
			var n3 = 1.0;
			result = 0.0;
			var n4 = 0.0;
			for(n = 0; n < octave; ++n) {
				n2.x = src.x * n3 + 123.456;
				n2.y = src.y * n3 + 654.321;
				// The weight total for 3 octaves is 1 + 0.5 + 0.25 = 1.75. With octave 0 or less
				// this stays 0, and the return is 0/0, which is NaN.
				n4 += 1.0 / n3;
				result += func(n2) / n3;
				n3 *= 2.0;
			}
			return result / n4;
		}
		public static double turb(p2d src, int octave) {
			return com(src, octave, Noise2d.noise);
		}
		public static double Tile(p2d src, int octave) {
			return com(src, octave, Noise2d.Tile);
		}
		public static double Linear(p2d src, int octave) {
			return com(src, octave, Noise2d.Linear);
		}
		public static double Special(p2d src, int octave) {
			return com(src, octave, Noise2d.Special);
		}
	}
}
