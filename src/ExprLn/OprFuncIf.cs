/*
 * IF(cond, a, b) pops all three values. It pushes a for any non-zero cond, NaN included, and b
 * when cond is exactly 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncIf: Op
	{
		static OprFuncIf()
		{
			Entry("IF", Create);
		}
		private static Op Create()
		{
			return new OprFuncIf();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double vf = stack.Pop();
			double vt = stack.Pop();
			double v = stack.Pop();

			if (v == 0) {
				stack.Push(vf);
			} else {
				stack.Push(vt);
			}

			return true;
		}

	}
}
