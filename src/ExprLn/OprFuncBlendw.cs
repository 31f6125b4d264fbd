/*
 * BLENDW(u, v0, v1) mixes two values with smoothstep-shaped weights. v0 gets blendw_aux(u) and v1
 * gets blendw_aux(1-u); these sum to 1 for u in [0, 1], and u=0.5 gives equal halves.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncBlendw: Op
	{
		static OprFuncBlendw()
		{
			Entry("BLENDW", Create);
		}
		private static Op Create()
		{
			return new OprFuncBlendw();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double u = stack.Pop();

			stack.Push(v0 * blendw_aux(u) + v1 * blendw_aux(1.0 - u));

			return true;
		}

		double blendw_aux(double u)
		{
			u = Math.Abs(u);
			if (u > 1) return 0.0;
			return 1 - (3.0 - 2.0 * u) * u * u;
		}
		
	}
}
