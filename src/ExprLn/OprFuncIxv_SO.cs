/*
 * IXV_SO(t, v0, ..., vn) takes the outer neighbours from the arguments themselves rather than
 * padding, so the first and last values only shape the curve. The span runs from the second to the
 * second-to-last value over paramcount-4 gaps. t outside [0, 1) returns those inner end values.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIxv_SO: Op
	{
		int _paramcount;

		static OprFuncIxv_SO()
		{
			Entry("IXV_SO", Create);
		}
		private static Op Create()
		{
			return new OprFuncIxv_SO();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 5)
					throw new Exception("IXV_SO()の引数が足りない。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			int dim = _paramcount - 4;
			int vec_cnt = _paramcount - 1;
			double[] vec = new double[vec_cnt];

			for (int i = vec_cnt - 1; i >= 0; i--) {
				vec[i] = stack.Pop();
			}
			double t = stack.Pop();

			if (t < 0) {
				stack.Push(vec[1]);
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
				stack.Push(vec[vec_cnt - 2]);
			}

			return true;
		}

	}
}
