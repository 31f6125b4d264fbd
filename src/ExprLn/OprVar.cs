/*
 * Pushes the value in Expr.Vars at the stored id, or 0 when the id is out of range, then returns
 * the result of the base Eval.
 */
using System.Collections.Generic;

namespace ExprLn
{
	internal class OprVar : Op
	{
		private int id;

		public OprVar(int id)
		{
			this.id = id;
		}

		public override bool Eval(Stack<double> stack)
		{
			if (id >= 0 && id < Expr.Vars.Length) {
				stack.Push(Expr.Vars[id]);
			} else {
				stack.Push(0);
			}
			return base.Eval(stack);
		}
	}
}
