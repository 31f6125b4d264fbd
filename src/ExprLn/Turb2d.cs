/*
 * Gives scalar turbulence for 2D points: each octave shifts the scaled point by fixed offsets and
 * adds the noise value divided by amp, and the sum is then divided by the total weight.
 */
using System;

namespace ExprLn {
	internal class Turb2d {
		public static double com(p2d src, int octave, Func<p2d, double> func) {
			int n;
			// pp is reused for every sample, so func receives the same object each time with
			// updated coordinates.
			var pp = new p2d();
			double result;
			var amp = 1.0;
			result = 0.0;
			var nrm = 0.0;
			for(n = 0; n < octave; ++n) {
				pp.x = src.x * amp + 123.456;
				pp.y = src.y * amp + 654.321;
				nrm += 1.0 / amp;
				result += func(pp) / amp;
				amp *= 2.0;
			}
			return result / nrm;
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
