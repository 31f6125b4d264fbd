/*
 * IX(k, v0, ..., vn) picks one value by index. k is truncated toward zero by the int cast and then
 * clamped to the valid range, so IX(5, a, b, c) gives c and IX(-1, a, b, c) gives a. The setter
 * demands at least two arguments.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIx: Op
	{
		int _paramcount;

		static OprFuncIx()
		{
			Entry("IX", Create);
		}
		private static Op Create()
		{
			return new OprFuncIx();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 2)
					throw new Exception("IX()の引数が足りない。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			int vec_cnt = _paramcount - 1;
			double[] vec = new double[vec_cnt];

			for (int i = vec_cnt - 1; i >= 0; i--) {
				vec[i] = stack.Pop();
			}
			int k = (int)stack.Pop();

			if (k < 0)
				k = 0;
			else if (k >= vec_cnt)
				k = vec_cnt - 1;
			stack.Push(vec[k]);

			return true;
		}

	}
}
