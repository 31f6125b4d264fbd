/*
 * EQ(lhs, rhs) pushes 1 when the two popped values are exactly equal and 0 otherwise; a NaN
 * operand always gives 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncEQ: Op
	{
		static OprFuncEQ()
		{
			Entry("EQ", Create);
		}
		private static Op Create()
		{
			return new OprFuncEQ();
		}

		public override int paramcount { get { return 2; }}

		public override bool Eval(Stack<double> stack)
		{
			double rhs = stack.Pop();
			double lhs = stack.Pop();

			stack.Push((lhs == rhs) ? 1 : 0);
			return true;
		}

	}
}
