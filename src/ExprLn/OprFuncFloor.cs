/*
 * FLOOR replaces the top value with the largest integer not above it, so 2.9 becomes 2 and -2.5
 * becomes -3.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncFloor: Op
	{
		static OprFuncFloor()
		{
			Entry("FLOOR", Create);
		}
		private static Op Create()
		{
			return new OprFuncFloor();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(Math.Floor(stack.Pop()));

			return true;
		}

	}
}
