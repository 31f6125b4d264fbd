/*
 * IXV_S(t, v0, ..., vn) spreads t over the gaps between the values like IXV, but hands four
 * neighbouring values and alpha to Plot.Special1d. The values are stored at vec[1..n+1], with a
 * copy of the first and the last added at each end. This padding keeps the window
 * base_idx..base_idx+3 in range for every t in [0, 1). The setter requires at least five
 * arguments.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIxv_S: Op
	{
		int _paramcount;

		static OprFuncIxv_S()
		{
			Entry("IXV_S", Create);
		}
		private static Op Create()
		{
			return new OprFuncIxv_S();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 5)
					throw new Exception("IXV_S()の引数が足りない。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			int dim = _paramcount - 2;
			int vec_cnt = _paramcount + 1;
			double[] vec = new double[vec_cnt];

			for (int i = vec_cnt - 2; i >= 1; i--) {
				vec[i] = stack.Pop();
			}
			vec[0] = vec[1];
			vec[vec_cnt - 1] = vec[vec_cnt - 2];
			double t = stack.Pop();

			if (t < 0) {
				stack.Push(vec[0]);
			} else if (t < 1) {
				t *= dim;

				double u = Math.Floor(t);
				double alpha = t - u;
				int base_idx = (int)u;

				double[] wv = new double[] { 
					vec[base_idx], vec[base_idx + 1], vec[base_idx + 2], vec[base_idx + 3] 
				};
				stack.Push(Plot.Special1d(wv, alpha));
			} else {
				stack.Push(vec[vec_cnt - 1]);
			}

			return true;
		}

	}
}
