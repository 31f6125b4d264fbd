/*
 * Averages a 1D noise function over octaves, sampling at src scaled by 1, 2, 4, ... plus an
 * offset, with each sample weighted by the inverse scale.
 */
using System;

namespace ExprLn {
	internal class Turb1d {
		public static double com(double src, int octave, Func<double, double> func) {
			int n;
			double result;
			var amp = 1.0;
			result = 0.0;
			var nrm = 0.0;
			for(n = 0; n < octave; ++n) {
				result += func(src * amp + 123.456) / amp;
				nrm += 1.0 / amp;
				amp *= 2.0;
			}
			// There is no octave guard: with octave zero or less nrm stays 0 and this is 0.0/0.0,
			// which is NaN.
			return result / nrm;
		}
		public static double turb(double src, int octave) {
			return com(src, octave, Noise1d.noise);
		}
		public static double Tile(double src, int octave) {
			return com(src, octave, Noise1d.Tile);
		}
		public static double Linear(double src, int octave) {
			return com(src, octave, Noise1d.Linear);
		}
		public static double Special(double src, int octave) {
			return com(src, octave, Noise1d.Special);
		}
	}
}
