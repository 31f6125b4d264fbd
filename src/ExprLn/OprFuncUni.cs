/*
 * UNI pushes 0 for an exact 0 and 1 for anything else, NaN included, the opposite of NOT.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncUni : Op
	{
		static OprFuncUni()
		{
			Entry("UNI", Create);
		}
		private static Op Create()
		{
			return new OprFuncUni();
		}

		public override int paramcount { get { return 1; }}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();

			stack.Push((x == 0) ? 0 : 1);
			return true;
		}

	}
}
