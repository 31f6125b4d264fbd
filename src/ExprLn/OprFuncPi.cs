/*
 * PI takes no arguments and pushes a double literal for pi onto the stack.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncPi: Op
	{
		static OprFuncPi()
		{
			Entry("PI", Create);
		}
		private static Op Create()
		{
			return new OprFuncPi();
		}

		public override int paramcount { get { return 0; }}

		public override bool Eval(Stack<double> stack)
		{
			stack.Push(3.14159265358979323);

			return true;
		}

	}
}
