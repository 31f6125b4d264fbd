/*
 * CEIL replaces the top value with the smallest integer not below it, so 2.1 becomes 3 and -2.5
 * becomes -2.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncCeil: Op
	{
		static OprFuncCeil()
		{
			Entry("CEIL", Create);
		}
		private static Op Create()
		{
			return new OprFuncCeil();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(Math.Ceiling(stack.Pop()));

			return true;
		}

	}
}
