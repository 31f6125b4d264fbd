/*
 * TRUNC drops the fractional part toward zero, so 2.7 becomes 2 and -2.7 becomes -2, unlike FLOOR.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncTrunc: Op
	{
		static OprFuncTrunc()
		{
			Entry("TRUNC", Create);
		}
		private static Op Create()
		{
			return new OprFuncTrunc();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(Math.Truncate(stack.Pop()));

			return true;
		}

	}
}
