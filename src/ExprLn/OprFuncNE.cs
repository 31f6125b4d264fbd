/*
 * NE(lhs, rhs) pushes 1 when the values differ and 0 when they are equal; a NaN operand always
 * gives 1.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncNE : Op
	{
		static OprFuncNE()
		{
			Entry("NE", Create);
		}
		private static Op Create()
		{
			return new OprFuncNE();
		}

		public override int paramcount { get { return 2; }}

		public override bool Eval(Stack<double> stack)
		{
			double rhs = stack.Pop();
			double lhs = stack.Pop();

			stack.Push((lhs != rhs) ? 1 : 0);
			return true;
		}

	}
}
