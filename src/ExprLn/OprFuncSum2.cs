/*
 * SUM2 pushes the sum of the squares of its _paramcount arguments, e.g. SUM2(3, 4) gives 25. With
 * no arguments it pushes 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncSum2: Op
	{
		int _paramcount;

		static OprFuncSum2()
		{
			Entry("SUM2", Create);
		}
		private static Op Create()
		{
			return new OprFuncSum2();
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
			double d;
			for (int i = 0; i < _paramcount; i++) {
				d = stack.Pop();
				sum += d * d;
			}
			stack.Push(sum);

			return true;
		}

	}
}
