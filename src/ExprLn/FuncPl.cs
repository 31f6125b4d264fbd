/*
 * Registers expression functions that read point sequences stored in Expr.PointsArray. PL_C pushes
 * a sequence's point count. PL_X/Y/Z and PLT_X/Y/Z push one coordinate of a point chosen by the
 * inherited helpers pl_index and plt_index. PLL_X/Y/Z push a coordinate taken along the whole
 * sequence by a parameter t. Each class adds itself to the Op table by name through Op.Entry in
 * its static constructor. The count stored through the paramcount setter decides in Eval how many
 * arguments are popped, although the getter always returns -1 rather than that count.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	// 折れ線の項数
	internal class OprFuncPlC : Op
	{
		/// <summary>
		/// Argument count last stored through the setter; it stays 0 until then, which makes Eval
		/// use sequence 0 without popping anything.
		/// </summary>
		private int _paramcount = 0;
		static OprFuncPlC()
		{
			Op.Entry("PL_C", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPlC();
		}

		public override int paramcount
		{
			get { return -1; }
			// Only values above 1 throw; 0 and negative values are stored as they are, and Eval
			// treats each of them as having no index argument.
			set
			{
				if (value > 1) {
					throw new Exception("PLC()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			// With an argument, the popped value is truncated to int and mapped through
			// Expr.PointsArrayIndex; otherwise sequence 0 is read. The pushed result is that
			// sequence's point count.
			var index = (_paramcount > 0) ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;
			stack.Push(Expr.PointsArray[index].Length);
			return true;
		}
	}

	internal class OprFuncPlX : Op
	{
		private int _paramcount = 0;
		static OprFuncPlX()
		{
			Op.Entry("PL_X", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPlX();
		}

		public override int paramcount
		{
			get { return -1; }
			// Counts outside 1..2 throw, so Eval only ever runs with one or two arguments.
			set
			{
				if (value < 1) {
					throw new Exception("PL_X()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PL_X()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			// pl_index consumes the arguments given by the stored count and returns the point, and
			// only its x is pushed. PL_Y and PL_Z differ only in the coordinate they push.
			var pos = pl_index(stack, _paramcount);
			stack.Push(pos.x);
			return true;
		}
	}

	internal class OprFuncPlY : Op
	{
		private int _paramcount = 0;
		static OprFuncPlY()
		{
			Op.Entry("PL_Y", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPlY();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PL_Y()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PL_Y()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			var pos = pl_index(stack, _paramcount);
			stack.Push(pos.y);
			return true;
		}
	}

	internal class OprFuncPlZ : Op
	{
		private int _paramcount = 0;
		static OprFuncPlZ()
		{
			Op.Entry("PL_Z", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPlZ();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PL_Z()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PL_Z()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			var pos = pl_index(stack, _paramcount);
			stack.Push(pos.z);
			return true;
		}
	}

	// 展開した点列
	internal class OprFuncPltX : Op
	{
		private int _paramcount = 0;
		static OprFuncPltX()
		{
			Op.Entry("PLT_X", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPltX();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLT_X()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLT_X()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			// Works like PL_X but takes the point from plt_index, with the same one-or-two
			// argument rule.
			var pos = plt_index(stack, _paramcount);
			stack.Push(pos.x);
			return true;
		}
	}

	internal class OprFuncPltY : Op
	{
		private int _paramcount = 0;
		static OprFuncPltY()
		{
			Op.Entry("PLT_Y", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPltY();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLT_Y()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLT_Y()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			var pos = plt_index(stack, _paramcount);
			stack.Push(pos.y);
			return true;
		}
	}

	internal class OprFuncPltZ : Op
	{
		private int _paramcount = 0;
		static OprFuncPltZ()
		{
			Op.Entry("PLT_Z", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPltZ();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLT_Z()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLT_Z()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			var pos = plt_index(stack, _paramcount);
			stack.Push(pos.z);
			return true;
		}
	}

	// 引数から折線上の点を返す
	internal class OprFuncPllX : Op
	{
		private int _paramcount;
		static OprFuncPllX()
		{
			Op.Entry("PLL_X", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPllX();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLL_X()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLL_X()の引数が多い");
				}
				_paramcount = value;
			}
		}

		public override bool Eval(Stack<double> stack)
		{
			// t is the last argument, so it sits on top of the stack and is popped before the
			// optional sequence index.
			var t = stack.Pop();
			// Only a two-argument call carries a sequence index; a one-argument call reads
			// sequence 0.
			var i = (_paramcount > 1) ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;
			var p = Expr.PointsArray[i];
			var count = p.Length;
			var segs = count - 1;
			// For t below 0, or for a sequence of one point with no segments, the first point's x
			// is pushed unchanged.
			if (t < 0 || segs < 1) {
				stack.Push(p[0].x);
			} else if (t < 1) {
				// t in [0, 1) spans the whole polyline, with each segment taking an equal share.
				// With 5 points, t = 0.6 scales to 2.4, giving segment 2 and a fraction of 0.4
				// toward point 3. Because t < 1, seg + 1 is always a valid index.
				t *= segs;
				int seg = (int)Math.Floor(t);
				double tt = t - seg;
				// Only the x values of the segment's two end points, together with the fraction
				// tt, are passed to Plot.Linear1d.
				double[] data = { p[seg].x, p[seg + 1].x };
				stack.Push(Plot.Linear1d(data, tt));
			} else {
				// A t of 1 or more clamps to the last point. A NaN t also ends up here, because
				// both comparisons above are false for NaN.
				stack.Push(p[count - 1].x);
			}
			return true;
		}
	}

	internal class OprFuncPllY : Op
	{
		private int _paramcount;
		static OprFuncPllY()
		{
			Op.Entry("PLL_Y", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPllY();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLL_Y()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLL_Y()の引数が多い");
				}
				_paramcount = value;
			}
		}

		/// <summary>
		/// Uses the same clamping and segment choice as PLL_X, applied to the y coordinates.
		/// </summary>
		public override bool Eval(Stack<double> stack)
		{
			var t = stack.Pop();
			var i = (_paramcount > 1) ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;
			var p = Expr.PointsArray[i];
			var count = p.Length;
			var segs = count - 1;
			if (t < 0 || segs < 1) {
				stack.Push(p[0].y);
			} else if (t < 1) {
				t *= segs;
				int seg = (int)Math.Floor(t);
				double tt = t - seg;
				double[] data = { p[seg].y, p[seg + 1].y };
				stack.Push(Plot.Linear1d(data, tt));
			} else {
				stack.Push(p[count - 1].y);
			}
			return true;
		}
	}

	internal class OprFuncPllZ : Op
	{
		private int _paramcount;
		static OprFuncPllZ()
		{
			Op.Entry("PLL_Z", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncPllZ();
		}

		public override int paramcount
		{
			get { return -1; }
			set
			{
				if (value < 1) {
					throw new Exception("PLL_Z()の引数が足りません");
				}
				if (value > 2) {
					throw new Exception("PLL_Z()の引数が多い");
				}
				_paramcount = value;
			}
		}

		/// <summary>
		/// Uses the same clamping and segment choice as PLL_X, applied to the z coordinates.
		/// </summary>
		public override bool Eval(Stack<double> stack)
		{
			var t = stack.Pop();
			var i = (_paramcount > 1) ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;
			var p = Expr.PointsArray[i];
			var count = p.Length;
			var segs = count - 1;
			if (t < 0 || segs < 1) {
				stack.Push(p[0].z);
			} else if (t < 1) {
				t *= segs;
				int seg = (int)Math.Floor(t);
				double tt = t - seg;
				double[] data = { p[seg].z, p[seg + 1].z };
				stack.Push(Plot.Linear1d(data, tt));
			} else {
				stack.Push(p[count - 1].z);
			}
			return true;
		}
	}
}
