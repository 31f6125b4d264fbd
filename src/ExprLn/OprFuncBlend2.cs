/*
 * BLEND2(t, v0, v1, v2) is a quadratic Bernstein blend, popping v2 first since the last argument
 * sits on top. t is not clamped; t=0.5 with 0, 4, 0 gives 2*0.25*4 = 2.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncBlend2: Op
	{
		static OprFuncBlend2()
		{
			Entry("BLEND2", Create);
		}
		private static Op Create()
		{
			return new OprFuncBlend2();
		}

		public override int paramcount { get { return 4; }}

		public override bool Eval(Stack<double> stack)
		{
			double v2 = stack.Pop();
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double t = stack.Pop();

			double t1 = 1.0 - t;
			stack.Push(t1 * t1 * v0 + 2.0 * t1 * t * v1 + t*t*v2);

			return true;
		}

	}
}
