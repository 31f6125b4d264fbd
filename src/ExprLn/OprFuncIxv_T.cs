/*
 * IXV_T(t, v0, ..., vn) is a step lookup without interpolation: t in [0, 1) is scaled by the gap
 * count and floored to pick a value. With three values, t=0.5 gives v1; t below 0 gives v0, and t
 * of 1 or more gives vn.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIxv_T: Op
	{
		int _paramcount;

		static OprFuncIxv_T()
		{
			Entry("IXV_T", Create);
		}
		private static Op Create()
		{
			return new OprFuncIxv_T();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 3)
					throw new Exception("IXV_T()の引数が足りない。");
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
				t *= dim;

				double u = Math.Floor(t);
				int base_idx = (int)u;

				stack.Push(vec[base_idx]);
			} else {
				stack.Push(vec[vec_cnt - 1]);
			}

			return true;
		}

	}
}
