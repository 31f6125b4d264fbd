/*
 * CLIP1 bounds its single argument to [0, 1]: 1.7 becomes 1, -0.3 becomes 0, and values inside
 * pass unchanged.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncClip1: Op
	{
		static OprFuncClip1()
		{
			Entry("CLIP1", Create);
		}
		private static Op Create()
		{
			return new OprFuncClip1();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			double v = stack.Pop();

			if (v < 0) v = 0;
			else if (v > 1) v = 1;

			stack.Push(v);

			return true;
		}

	}
}
