/*
 * TVAL(v, v0, v1) gives where v lies between v0 and v1 as (v - v0)/(v1 - v0), unclamped.
 * TVAL(12.5, 10, 20) gives 0.25.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncTval: Op
	{
		static OprFuncTval()
		{
			Entry("TVAL", Create);
		}
		private static Op Create()
		{
			return new OprFuncTval();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double v1 = stack.Pop();
			double v0 = stack.Pop();
			double v = stack.Pop();

			stack.Push( (v - v0) / (v1 - v0));

			return true;
		}

	}
}
