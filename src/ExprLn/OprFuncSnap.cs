/*
 * SNAP(value, offset, span) rounds value to the nearest point offset + k*span, with halves
 * rounding up. SNAP(7, 1, 4) computes floor(1.5 + 0.5)*4 + 1 = 9.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncSnap: Op
	{
		static OprFuncSnap()
		{
			Entry("SNAP", Create);
		}
		private static Op Create()
		{
			return new OprFuncSnap();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double span = stack.Pop();
			double offset = stack.Pop();
			double value = stack.Pop();

			stack.Push(Math.Floor((value - offset)/span + 0.5) * span + offset);

			return true;
		}

	}
}
