/*
 * ZERO pops all _paramcount arguments it was given and pushes the constant 0; with no arguments it
 * simply pushes 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncZero: Op
	{
		int _paramcount;

		static OprFuncZero()
		{
			Entry("ZERO", Create);
		}
		private static Op Create()
		{
			return new OprFuncZero();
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
			stack.Push(0);

			return true;
		}

	}
}
