/*
 * FRONT yields its first argument by popping the other _paramcount-1 values above it. The setter
 * stores the count and throws when it is below 1, while the getter reports -1.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncFront: Op
	{
		int _paramcount;

		static OprFuncFront()
		{
			Entry("FRONT", Create);
		}
		private static Op Create()
		{
			return new OprFuncFront();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				if (value < 1)
					throw new Exception("FRONT()に引数がありません。");
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			for (int i = 1; i < _paramcount; i++) {
				stack.Pop();
			}

			return true;
		}

	}
}
