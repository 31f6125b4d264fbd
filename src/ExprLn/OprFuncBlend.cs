/*
 * BLEND(u, v0, v1) interpolates linearly after popping its arguments last-first. u is clamped to
 * [0, 1], so u=0.25 between v0=10 and v1=20 gives 12.5.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncBlend: Op
	{
		static OprFuncBlend()
		{
			Entry("BLEND", Create);
		}
		private static Op Create()
		{
			return new OprFuncBlend();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double u = stack.Pop();

			if (u < 0) u = 0;
			else if (u > 1) u = 1;

			stack.Push(v0 * (1.0 - u) + v1 * u);

			return true;
		}

	}
}
