/*
 * Five interval tests pop xmax, xmin and x, then push 1 when x lies in the range and 0 otherwise.
 * They differ only in which endpoints count; NaN and reversed ranges (xmin > xmax) always give 0.
 * SEG and SEG_CO both test the half-open range [xmin, xmax), so SEG(5, 0, 5) is 0.
 */
using System.Collections.Generic;

namespace ExprLn
{
	class OprFuncSeg: Op
	{
		static OprFuncSeg()
		{
			Entry("SEG", Create);
		}
		private static Op Create()
		{
			return new OprFuncSeg();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double xmax = stack.Pop();
			double xmin = stack.Pop();
			double x = stack.Pop();

			stack.Push(x >= xmin && x < xmax ? 1 : 0);

			return true;
		}

	}
	/// <summary>
	/// SEG_CC includes both endpoints, so SEG_CC(5, 0, 5) is 1, and a range with xmin equal to xmax
	/// still matches that single value.
	/// </summary>
	class OprFuncSegCC: Op
	{
		static OprFuncSegCC()
		{
			Entry("SEG_CC", Create);
		}
		private static Op Create()
		{
			return new OprFuncSegCC();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double xmax = stack.Pop();
			double xmin = stack.Pop();
			double x = stack.Pop();

			stack.Push(x >= xmin && x <= xmax ? 1 : 0);

			return true;
		}

	}
	class OprFuncSegCO: Op
	{
		static OprFuncSegCO()
		{
			Entry("SEG_CO", Create);
		}
		private static Op Create()
		{
			return new OprFuncSegCO();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double xmax = stack.Pop();
			double xmin = stack.Pop();
			double x = stack.Pop();

			stack.Push(x >= xmin && x < xmax ? 1 : 0);

			return true;
		}

	}
	/// <summary>
	/// SEG_OC excludes xmin and includes xmax, so x=0 in the range 0 to 5 gives 0 while x=5 gives
	/// 1.
	/// </summary>
	class OprFuncSegOC: Op
	{
		static OprFuncSegOC()
		{
			Entry("SEG_OC", Create);
		}
		private static Op Create()
		{
			return new OprFuncSegOC();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double xmax = stack.Pop();
			double xmin = stack.Pop();
			double x = stack.Pop();

			stack.Push(x > xmin && x <= xmax ? 1 : 0);

			return true;
		}

	}
	/// <summary>
	/// SEG_OO excludes both endpoints, so a range with xmin equal to xmax matches nothing.
	/// </summary>
	class OprFuncSegOO: Op
	{
		static OprFuncSegOO()
		{
			Entry("SEG_OO", Create);
		}
		private static Op Create()
		{
			return new OprFuncSegOO();
		}

		public override int paramcount { get { return 3; }}

		public override bool Eval(Stack<double> stack)
		{
			double xmax = stack.Pop();
			double xmin = stack.Pop();
			double x = stack.Pop();

			stack.Push(x > xmin && x < xmax ? 1 : 0);

			return true;
		}

	}
}
