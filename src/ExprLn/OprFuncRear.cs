/*
 * REAR yields its last argument. It pops the top value, discards the other _paramcount-1 arguments
 * beneath it, then pushes the kept value back. Counts below 1 throw from the setter.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncRear: Op
	{
		public int _paramcount;

		static OprFuncRear()
		{
			Entry("REAR", Create);
		}
		private static Op Create()
		{
			return new OprFuncRear();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 1)
					throw new Exception("REAR()に引数がありません。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			double v = stack.Pop();
			for (int i = 1; i < _paramcount; i++) {
				stack.Pop();
			}
			stack.Push(v);

			return true;
		}

	}
}
