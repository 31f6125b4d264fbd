/*
 * MAX of one or more arguments: the first popped value seeds the running maximum, and each of the
 * other _paramcount-1 pops replaces it when strictly larger. A count below 1 throws from the
 * setter.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncMax: Op
	{
		int _paramcount;

		static OprFuncMax()
		{
			Entry("MAX", Create);
		}
		private static Op Create()
		{
			return new OprFuncMax();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 1)
					throw new Exception("Max()の引数がない");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			double max = stack.Pop();
			double d;
			for (int i = 1; i < _paramcount; i++) {
				if ( (d = stack.Pop()) > max )
					max = d;
			}
			stack.Push(max);

			return true;
		}

	}
}
