/*
 * CPR(a, b) is a three-way comparison pushing 1 when a > b, -1 when a < b, and 0 otherwise. The 0
 * case covers equal values and any NaN operand.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncCpr: Op
	{
		static OprFuncCpr()
		{
			Entry("CPR", Create);
		}
		private static Op Create()
		{
			return new OprFuncCpr();
		}

		public override int paramcount { get { return 2; }}

		public override bool Eval(Stack<double> stack)
		{
			double v1 = stack.Pop();
			double v0 = stack.Pop();

			if (v0 > v1) {
				v0 = 1;
			} else if (v0 < v1) {
				v0 = -1;
			} else {
				v0 = 0;
			}

			stack.Push(v0);

			return true;
		}

	}
}
