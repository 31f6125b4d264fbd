/*
 * NOT pushes 1 for an exact 0 and 0 for anything else, so NaN and -0.5 both give 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncNot : Op
	{
		static OprFuncNot()
		{
			Entry("NOT", Create);
		}
		private static Op Create()
		{
			return new OprFuncNot();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();

			stack.Push((x == 0) ? 1 : 0);
			return true;
		}

	}
}
