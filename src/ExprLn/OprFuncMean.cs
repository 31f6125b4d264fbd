/*
 * MEAN pops _paramcount values and pushes their average, so MEAN(1, 2, 6) gives 3. With no
 * arguments nothing is popped, and 0 is pushed instead of dividing by zero.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncMean: Op
	{
		int _paramcount;

		static OprFuncMean()
		{
			Entry("MEAN", Create);
		}
		private static Op Create()
		{
			return new OprFuncMean();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			double sum = 0;
			for (int i = 0; i < _paramcount; i++) {
				sum += stack.Pop();
			}
			if (_paramcount > 0) {
				stack.Push(sum / _paramcount);
			} else {
				stack.Push(0);
			}

			return true;
		}

	}
}
