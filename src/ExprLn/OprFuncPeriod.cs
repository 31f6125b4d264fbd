/*
 * PERIOD yields the fractional part d - floor(d). With one argument d is that value, and with two
 * it is x1/x2, so PERIOD(7, 2) gives 0.5 and PERIOD(-0.25) gives 0.75. Other counts throw.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncPeriod: Op
	{
		int _paramcount;

		static OprFuncPeriod()
		{
			Entry("PERIOD", Create);
		}
		private static Op Create()
		{
			return new OprFuncPeriod();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 1 || value > 2)
					throw new Exception("Period()の引数の数が違う。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			double d;
			if (_paramcount == 2) {
				double x2 = stack.Pop();
				double x1 = stack.Pop();
				d = x1 / x2;
			} else {
				d = stack.Pop();
			}

			stack.Push(d - Math.Floor(d));

			return true;
		}

	}
}
