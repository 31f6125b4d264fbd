/*
 * CLIP(v, vmin, vmax) bounds v to the range after popping vmax, vmin and v in that order. CLIP(7,
 * 0, 5) yields 5 and CLIP(-1, 0, 5) yields 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncClip: Op
	{
		static OprFuncClip()
		{
			Entry("CLIP", Create);
		}
		private static Op Create()
		{
			return new OprFuncClip();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double vmax = stack.Pop();
			double vmin = stack.Pop();
			double v = stack.Pop();

			if (v < vmin) v = vmin;
			else if (v > vmax) v = vmax;

			stack.Push(v);

			return true;
		}

	}
}
