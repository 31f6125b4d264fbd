/*
 * PLUSP pushes 1 when its argument is strictly positive and 0 otherwise, so 0, negatives and NaN
 * all give 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncPlusP: Op
	{
		static OprFuncPlusP()
		{
			Entry("PLUSP", Create);
		}
		private static Op Create()
		{
			return new OprFuncPlusP();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();

			stack.Push((x > 0) ? 1 : 0);
			return true;
		}

	}
}
