/*
 * IXV_L(t, v0, ..., vn) spreads t in [0, 1) over the gaps between the values. It passes the two
 * values bracketing t, together with the fractional position alpha, to Plot.Linear1d. t below 0
 * gives v0, and t of 1 or more gives vn; at least three arguments are required.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIxv_L: Op
	{
		int _paramcount;

		static OprFuncIxv_L()
		{
			Entry("IXV_L", Create);
		}
		private static Op Create()
		{
			return new OprFuncIxv_L();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 3)
					throw new Exception("IXV_L()の引数が足りない。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			int dim = _paramcount - 2;
			int vec_cnt = _paramcount - 1;
			double[] vec = new double[vec_cnt];

			for (int i = vec_cnt - 1; i >= 0; i--) {
				vec[i] = stack.Pop();
			}
			double t = stack.Pop();

			if (t < 0) {
				stack.Push(vec[0]);
			} else if (t < 1) {
				// With three values dim is 2, so t=0.75 becomes 1.5, selecting v1 and v2 with
				// alpha 0.5.
				t *= dim;

				double u = Math.Floor(t);
				double alpha = t - u;
				int base_idx = (int)u;

				double[] wv = new double[] { vec[base_idx], vec[base_idx + 1] };
				stack.Push(Plot.Linear1d(wv, alpha));
			} else {
				stack.Push(vec[vec_cnt - 1]);
			}

			return true;
		}

	}
}
