/*
 * ONE pops however many arguments it was given and pushes the constant 1 in their place, accepting
 * any count.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncOne: Op
	{
		int _paramcount;

		static OprFuncOne()
		{
			Entry("ONE", Create);
		}
		private static Op Create()
		{
			return new OprFuncOne();
		}

		public override int paramcount { 
			get { return -1; }
			set {
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			for (int i = 0; i < _paramcount; i++) {
				stack.Pop();
			}
			stack.Push(1);

			return true;
		}

	}
}
