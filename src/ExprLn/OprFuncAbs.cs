/*
 * Pushes the absolute value of the popped top value as the ABS function, then ends by returning
 * whatever base Eval gives for that stack.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncAbs: Op
	{
		static OprFuncAbs()
		{
			Entry("ABS", Create);
		}
		private static Op Create()
		{
			return new OprFuncAbs();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(Math.Abs(stack.Pop()));

			return base.Eval (stack);
		}

	}
}
