/*
 * Registers periodic and step functions with a period of 1, five with one argument plus the
 * two-argument WAVE_PWM. Each is built on the fractional part x - floor(x), which stays in [0, 1)
 * even for negative x.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
	internal class OprFuncWaveSaw : Op
	{
		static OprFuncWaveSaw()
		{
			Op.Entry("WAVE_SAW", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncWaveSaw();
		}

		public override int paramcount
		{
			get { return 1; }
		}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();
			// For example, -0.25 gives 0.75, so the saw rises from 0 toward 1 within every unit
			// interval.
			stack.Push(x - Math.Floor(x));
			return true;
		}
	}

	internal class OprFuncWaveTri : Op
	{
		static OprFuncWaveTri()
		{
			Op.Entry("WAVE_TRI", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncWaveTri();
		}

		public override int paramcount
		{
			get { return 1; }
		}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();
			double t = x - Math.Floor(x);
			// A fraction of 0 gives 0 and 0.5 gives the peak of 1. A fraction of 0.25 gives 1 -
			// |0.5 - 1| = 0.5.
			stack.Push(1.0 - Math.Abs(t * 2.0 - 1.0));
			return true;
		}
	}

	internal class OprFuncWaveRect : Op
	{
		static OprFuncWaveRect()
		{
			Op.Entry("WAVE_RECT", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncWaveRect();
		}

		public override int paramcount
		{
			get { return 1; }
		}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();
			// Gives 0 for the first half of each period and 1 for the second; a fraction of
			// exactly 0.5 gives 1.
			stack.Push(x - Math.Floor(x) < 0.5 ? 0.0 : 1.0);
			return true;
		}
	}

	// PWM波(x,duty比)
	internal class OprFuncWavePWM : Op
	{
		static OprFuncWavePWM()
		{
			Op.Entry("WAVE_PWM", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncWavePWM();
		}

		public override int paramcount
		{
			get { return 2; }
		}

		public override bool Eval(Stack<double> stack)
		{
			// The duty value is the second argument, so it is popped first. A fraction below the
			// duty value gives 0; for example, duty 0.3 with x 2.2 gives a fraction of 0.2 and
			// pushes 0.
			double hosei = stack.Pop();
			double x = stack.Pop();
			stack.Push(x - Math.Floor(x) < hosei ? 0.0 : 1.0);
			return true;
		}
	}

	internal class OprFuncStairU : Op
	{
		static OprFuncStairU()
		{
			Op.Entry("STAIR_U", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncStairU();
		}

		public override int paramcount
		{
			get { return 1; }
		}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();
			double i = Math.Floor(x);
			double j = x - i;
			// Ramps from i to i + 1 over the first half of each period, then holds. For example,
			// 1.25 gives 1.5 and 1.7 gives 2.
			stack.Push(i + ((j < 0.5) ? (j * 2.0) : 1.0));
			return true;
		}
	}

	internal class OprFuncStairV : Op
	{
		static OprFuncStairV()
		{
			Op.Entry("STAIR_V", () => Create());
		}

		private static Op Create()
		{
			return new OprFuncStairV();
		}

		public override int paramcount
		{
			get { return 1; }
		}

		public override bool Eval(Stack<double> stack)
		{
			double x = stack.Pop();
			double i = Math.Floor(x);
			x = x - i;
			// Holds at i over the first half of each period, then ramps to i + 1. For example,
			// 1.25 gives 1 and 1.75 gives 1.5.
			stack.Push(i + ((x < 0.5) ? 0.0 : (x * 2.0 - 1.0)));
			return true;
		}
	}
}
