/*
 * TRIS(v, v0, v1, v2) selects by the sign of v: v0 for negative, v2 for positive, and v1 for zero
 * or NaN. NaN is mapped to sign 0 before reaching Math.Sign, which throws on it.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncTris: Op
	{
		static OprFuncTris()
		{
			Entry("TRIS", Create);
		}
		private static Op Create()
		{
			return new OprFuncTris();
		}

		public override int paramcount { get { return 4; }}

		public override bool Eval(Stack<double> stack)
		{
			double v2 = stack.Pop();
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double v = stack.Pop();

			int sign = double.IsNaN(v) ? 0 : Math.Sign(v);
			switch (sign) {
			case	1:	stack.Push(v2);	break;
			case	-1:	stack.Push(v0);	break;
			case	0:
			default:	stack.Push(v1);	break;
			}

			return true;
		}

	}
}
