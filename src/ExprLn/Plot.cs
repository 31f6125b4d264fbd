/*
 * Interpolates a value at fractional coordinates from grid samples in one, two or three
 * dimensions. Each Weight method turns a fraction into per-sample weights: two for the linear and
 * wave forms, four for the cubic one. The 1d/2d/3d methods weight every sample by the product of
 * its per-axis weights and sum the results. The Plot methods take the weight function as a
 * delegate, and the Linear, Wave and Special methods fix it.
 */
using System;

namespace ExprLn
{
	internal class Plot
	{
		/// <summary>
		/// Returns [1-u, u], so for u=0.25 the weights are [0.75, 0.25]; u outside 0..1 is not
		/// clamped and extrapolates.
		/// </summary>
		public static double[] WeightLinear(double u){
			var uv=new double[2];
			uv[0]=1-u;
			uv[1]=u;
			return uv;
		}

		/// <summary>
		/// One minus the smoothstep 3u²-2u³ of |u|, and 0 once |u| exceeds 1. It gives 1 at u=0 and
		/// 0 at u=1, with zero slope at both ends. The assignment inside the condition makes the
		/// polynomial use the absolute value.
		/// </summary>
		static double WeightWave_in(double u){
			if((u=Math.Abs(u))>1){
				return 0;
			}
			return 1-(3-2*u)*u*u;
		}

		/// <summary>
		/// For u in 0..1 the two weights sum to 1, because the cubic terms of f(u) and f(1-u)
		/// cancel. For u=0.25 they are 0.84375 and 0.15625, against 0.75 and 0.25 from
		/// WeightLinear.
		/// </summary>
		public static double[] WeightWave(double u){
			var uv=new double[2];
			uv[0]=WeightWave_in(u);
			uv[1]=WeightWave_in(1-u);
			return uv;
		}

		/// <summary>
		/// Catmull-Rom weights for four consecutive samples. At u=0 they are [0,1,0,0] and at u=1
		/// they are [0,0,1,0], so the curve passes through the second and third samples. The
		/// weights sum to 1 for every u. At u=0.5 they are [-0.0625, 0.5625, 0.5625, -0.0625], so
		/// the outer samples can push the result outside the inner two.
		/// </summary>
		public static double[] WeightSpecial(double u){
			double u2 = u*u;
			double u3 = u2*u;

			var oup = new double[4];
			oup[0] = -0.5 * u3 + 1.0 * u2 - 0.5 * u;
			oup[1] =  1.5 * u3 - 2.5 * u2 + 1.0;
			oup[2] = -1.5 * u3 + 2.0 * u2 + 0.5 * u;
			oup[3] =  0.5 * u3 - 0.5 * u2;

			return oup;
		}

		// 任意のフィルターで1次元のプロットをする
		public double Plot1d(double[] val,double u,Func<double,double[]> func){
			// Only con[0], con[1], val[0] and val[1] are used, so func and val must supply at
			// least two entries, and any further weights are ignored.
			var con=func(u);
			return val[0]*con[0]+val[1]*con[1];
		}

		public static double Linear1d(double[] val,double u){
			var con=WeightLinear(u);
			return val[0]*con[0]+val[1]*con[1];
		}

		public static double Wave1d(double[] val,double u){
			var con=WeightWave(u);
			return val[0]*con[0]+val[1]*con[1];
		}

		public static double Special1d(double[] val,double u){
			var con=WeightSpecial(u);
			// val[1] and val[2] bound the interpolated interval and val[0] and val[3] are their
			// neighbours, so val needs four entries.
			return val[0]*con[0]+val[1]*con[1]+val[2]*con[2]+val[3]*con[3];
		}

		// 任意の関数で2次元のプロットをする
		public static double Plot2d(double[,] val,double u,double v,Func<double,double[]> func){
			var conu=func(u);
			var conv=func(v);

			// Sample val[i,j] is weighted by conu[i]*conv[j], so the first index follows u and the
			// second follows v. With linear weights, u=0.5 and v=0 give 0.5*val[0,0]+0.5*val[1,0].
			return val[0,0]*conu[0]*conv[0]+val[0,1]*conu[0]*conv[1]+val[1,0]*conu[1]*conv[0]+val[1,1]*conu[1]*conv[1];
		}

		public static double Linear2d(double[,] val,double u,double v){
			var conu=WeightLinear(u);
			var conv=WeightLinear(v);

			return val[0,0]*conu[0]*conv[0]+val[0,1]*conu[0]*conv[1]+val[1,0]*conu[1]*conv[0]+val[1,1]*conu[1]*conv[1];
		}

		public static double Wave2d(double[,] val,double u,double v){
			var conu=WeightWave(u);
			var conv=WeightWave(v);

			return val[0,0]*conu[0]*conv[0]+val[0,1]*conu[0]*conv[1]+val[1,0]*conu[1]*conv[0]+val[1,1]*conu[1]*conv[1];
		}

		public static double Special2d(double[,] val,double u,double v){
			var conu=WeightSpecial(u);
			var conv=WeightSpecial(v);

			// One term per sample of the 4x4 block, weighted conu[i]*conv[j]; the result lies in
			// the middle cell, between indices 1 and 2 on each axis.
			return val[0,0]*conu[0]*conv[0]+val[0,1]*conu[0]*conv[1]+val[0,2]*conu[0]*conv[2]+val[0,3]*conu[0]*conv[3]+
				val[1,0]*conu[1]*conv[0]+val[1,1]*conu[1]*conv[1]+val[1,2]*conu[1]*conv[2]+val[1,3]*conu[1]*conv[3]+
				val[2,0]*conu[2]*conv[0]+val[2,1]*conu[2]*conv[1]+val[2,2]*conu[2]*conv[2]+val[2,3]*conu[2]*conv[3]+
				val[3,0]*conu[3]*conv[0]+val[3,1]*conu[3]*conv[1]+val[3,2]*conu[3]*conv[2]+val[3,3]*conu[3]*conv[3];
		}


		// 任意の関数で3次元のプロットをする
		public static double Plot3d(double[,,] val,double u,double v,double w,Func<double,double[]> func){
			var conu=func(u);
			var conv=func(v);
			var conw=func(w);

			// val[i,j,k] is weighted by conu[i]*conv[j]*conw[k], so the three indices follow u, v
			// and w in that order.
			return val[0,0,0]*conu[0]*conv[0]*conw[0]+val[0,0,1]*conu[0]*conv[0]*conw[1]+
				val[0,1,0]*conu[0]*conv[1]*conw[0]+val[0,1,1]*conu[0]*conv[1]*conw[1]+
				val[1,0,0]*conu[1]*conv[0]*conw[0]+val[1,0,1]*conu[1]*conv[0]*conw[1]+
				val[1,1,0]*conu[1]*conv[1]*conw[0]+val[1,1,1]*conu[1]*conv[1]*conw[1];
		}

		public static double Linear3d(double[,,] val,double u,double v,double w){
			var conu=WeightLinear(u);
			var conv=WeightLinear(v);
			var conw=WeightLinear(w);

			return val[0,0,0]*conu[0]*conv[0]*conw[0]+val[0,0,1]*conu[0]*conv[0]*conw[1]+
				val[0,1,0]*conu[0]*conv[1]*conw[0]+val[0,1,1]*conu[0]*conv[1]*conw[1]+
				val[1,0,0]*conu[1]*conv[0]*conw[0]+val[1,0,1]*conu[1]*conv[0]*conw[1]+
				val[1,1,0]*conu[1]*conv[1]*conw[0]+val[1,1,1]*conu[1]*conv[1]*conw[1];
		}

		public static double Wave3d(double[,,] val,double u,double v,double w){
			var conu=WeightWave(u);
			var conv=WeightWave(v);
			var conw=WeightWave(w);

			return val[0,0,0]*conu[0]*conv[0]*conw[0]+val[0,0,1]*conu[0]*conv[0]*conw[1]+
				val[0,1,0]*conu[0]*conv[1]*conw[0]+val[0,1,1]*conu[0]*conv[1]*conw[1]+
				val[1,0,0]*conu[1]*conv[0]*conw[0]+val[1,0,1]*conu[1]*conv[0]*conw[1]+
				val[1,1,0]*conu[1]*conv[1]*conw[0]+val[1,1,1]*conu[1]*conv[1]*conw[1];
		}


		public static double Special3d(double[,,] val,double u,double v,double w){
			var conu=WeightSpecial(u);
			var conv=WeightSpecial(v);
			var conw=WeightSpecial(w);

			// Sixty-four terms with the same index order as Plot3d, interpolating inside the
			// central cell of the 4x4x4 block.
			return val[0,0,0]*conu[0]*conv[0]*conw[0]+val[0,0,1]*conu[0]*conv[0]*conw[1]+val[0,0,2]*conu[0]*conv[0]*conw[2]+val[0,0,3]*conu[0]*conv[0]*conw[3]+
                val[0,1,0]*conu[0]*conv[1]*conw[0]+val[0,1,1]*conu[0]*conv[1]*conw[1]+val[0,1,2]*conu[0]*conv[1]*conw[2]+val[0,1,3]*conu[0]*conv[1]*conw[3]+
                val[0,2,0]*conu[0]*conv[2]*conw[0]+val[0,2,1]*conu[0]*conv[2]*conw[1]+val[0,2,2]*conu[0]*conv[2]*conw[2]+val[0,2,3]*conu[0]*conv[2]*conw[3]+
                val[0,3,0]*conu[0]*conv[3]*conw[0]+val[0,3,1]*conu[0]*conv[3]*conw[1]+val[0,3,2]*conu[0]*conv[3]*conw[2]+val[0,3,3]*conu[0]*conv[3]*conw[3]+

                val[1,0,0]*conu[1]*conv[0]*conw[0]+val[1,0,1]*conu[1]*conv[0]*conw[1]+val[1,0,2]*conu[1]*conv[0]*conw[2]+val[1,0,3]*conu[1]*conv[0]*conw[3]+
                val[1,1,0]*conu[1]*conv[1]*conw[0]+val[1,1,1]*conu[1]*conv[1]*conw[1]+val[1,1,2]*conu[1]*conv[1]*conw[2]+val[1,1,3]*conu[1]*conv[1]*conw[3]+
                val[1,2,0]*conu[1]*conv[2]*conw[0]+val[1,2,1]*conu[1]*conv[2]*conw[1]+val[1,2,2]*conu[1]*conv[2]*conw[2]+val[1,2,3]*conu[1]*conv[2]*conw[3]+
                val[1,3,0]*conu[1]*conv[3]*conw[0]+val[1,3,1]*conu[1]*conv[3]*conw[1]+val[1,3,2]*conu[1]*conv[3]*conw[2]+val[1,3,3]*conu[1]*conv[3]*conw[3]+

                val[2,0,0]*conu[2]*conv[0]*conw[0]+val[2,0,1]*conu[2]*conv[0]*conw[1]+val[2,0,2]*conu[2]*conv[0]*conw[2]+val[2,0,3]*conu[2]*conv[0]*conw[3]+
                val[2,1,0]*conu[2]*conv[1]*conw[0]+val[2,1,1]*conu[2]*conv[1]*conw[1]+val[2,1,2]*conu[2]*conv[1]*conw[2]+val[2,1,3]*conu[2]*conv[1]*conw[3]+
                val[2,2,0]*conu[2]*conv[2]*conw[0]+val[2,2,1]*conu[2]*conv[2]*conw[1]+val[2,2,2]*conu[2]*conv[2]*conw[2]+val[2,2,3]*conu[2]*conv[2]*conw[3]+
                val[2,3,0]*conu[2]*conv[3]*conw[0]+val[2,3,1]*conu[2]*conv[3]*conw[1]+val[2,3,2]*conu[2]*conv[3]*conw[2]+val[2,3,3]*conu[2]*conv[3]*conw[3]+

                val[3,0,0]*conu[3]*conv[0]*conw[0]+val[3,0,1]*conu[3]*conv[0]*conw[1]+val[3,0,2]*conu[3]*conv[0]*conw[2]+val[3,0,3]*conu[3]*conv[0]*conw[3]+
                val[3,1,0]*conu[3]*conv[1]*conw[0]+val[3,1,1]*conu[3]*conv[1]*conw[1]+val[3,1,2]*conu[3]*conv[1]*conw[2]+val[3,1,3]*conu[3]*conv[1]*conw[3]+
                val[3,2,0]*conu[3]*conv[2]*conw[0]+val[3,2,1]*conu[3]*conv[2]*conw[1]+val[3,2,2]*conu[3]*conv[2]*conw[2]+val[3,2,3]*conu[3]*conv[2]*conw[3]+
                val[3,3,0]*conu[3]*conv[3]*conw[0]+val[3,3,1]*conu[3]*conv[3]*conw[1]+val[3,3,2]*conu[3]*conv[3]*conw[2]+val[3,3,3]*conu[3]*conv[3]*conw[3];
		}
	}
}
