/*
 * GE(lhs, rhs) pushes 1 when lhs >= rhs and 0 otherwise, popping rhs first because it was pushed
 * last. A NaN operand gives 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncGE: Op
	{
		static OprFuncGE()
		{
			Entry("GE", Create);
		}
		private static Op Create()
		{
			return new OprFuncGE();
		}

		public override int paramcount { get { return 2; }}

		public override bool Eval(Stack<double> stack)
		{
			double rhs = stack.Pop();
			double lhs = stack.Pop();

			stack.Push((lhs >= rhs) ? 1 : 0);
			return true;
		}

	}
}
