/*
 * MIN of one or more arguments: the first popped value seeds the running minimum, and each of the
 * other _paramcount-1 pops replaces it when strictly smaller. A count below 1 throws from the
 * setter.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncMin: Op
	{
		int _paramcount;

		static OprFuncMin()
		{
			Entry("MIN", Create);
		}
		private static Op Create()
		{
			return new OprFuncMin();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 1)
					throw new Exception("Min()の引数がない");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			double min = stack.Pop();
			double d;
			for (int i = 1; i < _paramcount; i++) {
				if ( (d = stack.Pop()) < min )
					min = d;
			}
			stack.Push(min);

			return true;
		}

	}
}
