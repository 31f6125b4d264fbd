/*
 * SUM pops _paramcount values and pushes their total. With a count of zero or less the loop is
 * skipped and 0 is pushed, and the setter rejects no count.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncSum: Op
	{
		int _paramcount;

		static OprFuncSum()
		{
			Entry("SUM", Create);
		}
		private static Op Create()
		{
			return new OprFuncSum();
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
			stack.Push(sum);

			return true;
		}

	}
}
