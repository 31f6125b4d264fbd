/*
 * BLEND3(t, v0, v1, v2, v3) is a cubic Bernstein blend with unclamped t, popped last argument
 * first. With t=0.5 and values 0, 0, 8, 8 the weights are 1/8, 3/8, 3/8, 1/8, giving 3 + 1 = 4.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncBlend3: Op
	{
		static OprFuncBlend3()
		{
			Entry("BLEND3", Create);
		}
		private static Op Create()
		{
			return new OprFuncBlend3();
		}

		public override int paramcount { get { return 5; }}

		public override bool Eval(Stack<double> stack)
		{
			double v3 = stack.Pop();
			double v2 = stack.Pop();
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double t = stack.Pop();

			double t1 = 1.0 - t;
			stack.Push(t1 * t1 * t1 * v0 + 3.0 * t1 * t1 * t * v1 + 3.0 * t1 * t * t * v2 + t * t * t * v3);

			return true;
		}

	}
}
