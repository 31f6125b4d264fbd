/*
 * SGN pushes -1, 0 or 1 by the sign of its argument. NaN is passed through unchanged because
 * Math.Sign throws on NaN.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncSgn: Op
	{
		static OprFuncSgn()
		{
			Entry("SGN", Create);
		}
		private static Op Create()
		{
			return new OprFuncSgn();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			double v = stack.Pop();
			stack.Push(double.IsNaN(v) ? v : Convert.ToDouble(Math.Sign(v)));

			return true;
		}

	}
}
