/*
 * _E takes no arguments, pushes a double literal for e, and ends by returning what base Eval gives
 * for the stack.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFunc_E: Op
	{
		static OprFunc_E()
		{
			Entry("_E", Create);
		}
		private static Op Create()
		{
			return new OprFunc_E();
		}

		public override int paramcount { get { return 0; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(2.7182818284590452);

			return base.Eval (stack);
		}

	}
}
