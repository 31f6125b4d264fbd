/*
 * Supplies the named built-in functions of a stack-based expression evaluator working on doubles.
 * Each class hands a name and its Create factory to Entry in a static constructor, reports through
 * paramcount how many operands it takes, and in Eval pops exactly that many values and pushes one
 * result. Operands come off in reverse, so the last argument is on top and is popped first.
 * Predicates push 1 for true and 0 for false. Each Eval returns true and none checks stack depth,
 * and Stack<T>.Pop on an empty stack throws InvalidOperationException. State shared across calls
 * sits in Expr: the random source and the slots behind TempSet and TempGet.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
    /// <summary>
    /// Sign predicate that gives 1 only for a strictly negative operand. Zero, -0.0 and NaN all
    /// give 0, because -0.0 &lt; 0 is false and every comparison with NaN is false.
    /// </summary>
    class OprFuncMInusP : Op
    {
        /// <summary>
        /// Binds the name MINUSP to Create through Entry. Every class below follows this same
        /// pattern with its own name string.
        /// </summary>
        static OprFuncMInusP()
        {
            Entry("MINUSP", Create);
        }
        static Op Create()
        {
            return new OprFuncMInusP();
        }
        /// <summary>
        /// paramcount must match the number of Pop calls in Eval, here one, so that exactly the
        /// operands counted are consumed.
        /// </summary>
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(stack.Pop() < 0 ? 1 : 0);
            return true;
        }
    }

    /// <summary>
    /// Tests for exact equality with zero, so -0.0 gives 1 but a rounding residue such as 1e-17
    /// gives 0.
    /// </summary>
    class OprFuncZeroP : Op
    {
        static OprFuncZeroP()
        {
            Entry("ZEROP", Create);
        }
        static Op Create()
        {
            return new OprFuncZeroP();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(stack.Pop() == 0 ? 1 : 0);
            return true;
        }
    }

    /// <summary>
    /// Parity predicate that first truncates toward zero with an int cast, dropping any fraction:
    /// 2.7 becomes 2 and gives 1. -3 stays -3, whose low bit is set in two's complement, so it
    /// gives 0.
    /// </summary>
    class OprFuncEvenP : Op
    {
        static OprFuncEvenP()
        {
            Entry("EVENP", Create);
        }
        static Op Create()
        {
            return new OprFuncEvenP();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            // The cast binds to the popped value before the & 1 mask is applied, so only the
            // integer part's lowest bit is tested.
            stack.Push((((int)stack.Pop() & 1) == 0) ? 1 : 0);
            return true;
        }
    }

    /// <summary>
    /// Opposite of EVENP for the same operand, because both truncate the same way: 2.5 truncates to
    /// 2, giving EVENP 1 and ODDP 0.
    /// </summary>
    class OprFuncOddP : Op
    {
        static OprFuncOddP()
        {
            Entry("ODDP", Create);
        }
        static Op Create()
        {
            return new OprFuncOddP();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            // For negative ints, & 1 still yields 0 or 1, so comparing with 1 is correct: -3 & 1
            // is 1 and ODDP(-3) gives 1.
            stack.Push((((int)stack.Pop() & 1) == 1) ? 1 : 0);
            return true;
        }
    }

    /// <summary>
    /// Takes no operands, so Eval only pushes. Each evaluation draws a new value from the shared
    /// Expr.Rand, so evaluating the same expression twice can give different results.
    /// </summary>
    class OprFuncRand : Op
    {
        static OprFuncRand()
        {
            Entry("RAND", Create);
        }
        static Op Create()
        {
            return new OprFuncRand();
        }
        /// <summary>
        /// Zero operands: nothing is popped, and the stack grows by one.
        /// </summary>
        public override int paramcount { get { return 0; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Expr.Rand.NextDouble());
            return true;
        }
    }

    /// <summary>
    /// Stores a value under a key through Expr.TempSet, in storage that RD reads back. In source
    /// order the call is WR(key, value).
    /// </summary>
    class OprFuncWR : Op
    {
        static OprFuncWR()
        {
            Entry("WR", Create);
        }
        static Op Create()
        {
            return new OprFuncWR();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            // The value is the last argument and so lies on top, which is why it is popped before
            // the key.
            double v = stack.Pop();
            double k = stack.Pop();
            // Pushes whatever TempSet returns, so WR still leaves one result like every other
            // function here and can be nested inside a larger expression.
            stack.Push(Expr.TempSet(k, v));
            return true;
        }
    }

    /// <summary>
    /// Takes one operand, the key, and reads back what earlier WR calls in the evaluation stored.
    /// The value produced for a key that was never written is decided by Expr.TempGet.
    /// </summary>
    class OprFuncRD : Op
    {
        static OprFuncRD()
        {
            Entry("RD", Create);
        }
        static Op Create()
        {
            return new OprFuncRD();
        }
        public override int paramcount { get { return 1; } }
        /// <summary>
        /// Reads back what WR stored under the given key. The key goes through the same slot mapping
        /// as in WR (Expr.TempIndex truncates it), so a key computed as 0.1+0.2 finds one written
        /// as 0.3.
        /// </summary>
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Expr.TempGet(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Squares by plain multiplication: SQ(-3) is 9 and SQ(0.5) is 0.25.
    /// </summary>
    class OprFuncSq : Op
    {
        static OprFuncSq()
        {
            Entry("SQ", Create);
        }
        static Op Create()
        {
            return new OprFuncSq();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            // Popping once into a local keeps the operand count at one. Writing Pop() * Pop()
            // would consume two stack entries instead.
            double x = stack.Pop();
            stack.Push(x * x);
            return true;
        }
    }

    /// <summary>
    /// Cubes by multiplication, which keeps the sign: CUB(-2) is -8.
    /// </summary>
    class OprFuncCub : Op
    {
        static OprFuncCub()
        {
            Entry("CUB", Create);
        }
        static Op Create()
        {
            return new OprFuncCub();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            // A single pop feeds all three factors.
            double x = stack.Pop();
            stack.Push(x * x * x);
            return true;
        }
    }

    /// <summary>
    /// Signed square root: the root of the magnitude carries the operand's sign, so a negative
    /// input does not give NaN. SQRT(16) is 4 and SQRT(-9) is -3.
    /// </summary>
    class OprFuncSqrt : Op
    {
        static OprFuncSqrt()
        {
            Entry("SQRT", Create);
        }
        static Op Create()
        {
            return new OprFuncSqrt();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            double x = stack.Pop();
            // NaN fails this test and takes the else branch, where -Math.Sqrt(-NaN) is still NaN.
            if (x >= 0)
            {
                stack.Push(Math.Sqrt(x));
            }
            else
            {
                // Mirrors the positive branch so that SQRT(-x) equals -SQRT(x) for every finite x.
                stack.Push(-Math.Sqrt(-x));
            }
            return true;
        }
    }

    /// <summary>
    /// The first argument is the base and the second the exponent, so POW(2,3) is 8. Math.Pow
    /// returns NaN for a negative base with a non-integer exponent, as in POW(-8, 1/3).
    /// </summary>
    class OprFuncPow : Op
    {
        static OprFuncPow()
        {
            Entry("POW", Create);
        }
        static Op Create()
        {
            return new OprFuncPow();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            // The exponent is on top and is popped first. Swapping the two pops would turn
            // POW(2,3) into 3 squared, which is 9.
            double b = stack.Pop();
            double a = stack.Pop();
            stack.Push(Math.Pow(a, b));
            return true;
        }
    }

    /// <summary>
    /// Raises e to the operand. Arguments above roughly 709.8 overflow to +Infinity, and large
    /// negative ones underflow to 0.
    /// </summary>
    class OprFuncExp : Op
    {
        static OprFuncExp()
        {
            Entry("EXP", Create);
        }
        static Op Create()
        {
            return new OprFuncExp();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Exp(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Natural logarithm: LOG(0) is -Infinity and any negative operand gives NaN, with no exception
    /// thrown.
    /// </summary>
    class OprFuncLog : Op
    {
        static OprFuncLog()
        {
            Entry("LOG", Create);
        }
        static Op Create()
        {
            return new OprFuncLog();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Log(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Base-ten logarithm: LOG10(1000) is 3. It has the same 0 and negative cases as LOG.
    /// </summary>
    class OprFuncLog10 : Op
    {
        static OprFuncLog10()
        {
            Entry("LOG10", Create);
        }
        static Op Create()
        {
            return new OprFuncLog10();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Log10(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Euclidean length of two operands, the square root of a² + b². DET2(3,4) is 5, and because
    /// both terms are squared, the order of the operands and their signs do not matter.
    /// </summary>
    class OprFuncDet2 : Op
    {
        static OprFuncDet2()
        {
            Entry("DET2", Create);
        }
        static Op Create()
        {
            return new OprFuncDet2();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double v0 = stack.Pop();
            double v1 = stack.Pop();
            // Squaring can overflow before the root is taken, so components near 1e200 give
            // +Infinity even though the true length is finite.
            stack.Push(Math.Sqrt(v1 * v1 + v0 * v0));
            return true;
        }
    }

    /// <summary>
    /// Three-component length: DET3(1,2,2) is the square root of 1+4+4, which is 3.
    /// </summary>
    class OprFuncDet3 : Op
    {
        static OprFuncDet3()
        {
            Entry("DET3", Create);
        }
        static Op Create()
        {
            return new OprFuncDet3();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double v0 = stack.Pop();
            double v1 = stack.Pop();
            double v2 = stack.Pop();
            stack.Push(Math.Sqrt(v2 * v2 + v1 * v1 + v0 * v0));
            return true;
        }
    }

    /// <summary>
    /// Distance between two points given as four operands in the order x1, y1, x2, y2.
    /// </summary>
    class OprFuncDet2P : Op
    {
        static OprFuncDet2P()
        {
            Entry("DET2P", Create);
        }
        static Op Create()
        {
            return new OprFuncDet2P();
        }
        /// <summary>
        /// Four operands, two per point.
        /// </summary>
        public override int paramcount { get { return 4; } }
        public override bool Eval(Stack<double> stack)
        {
            // The second point comes off first: v0 takes y2 and v1 takes x2. The next two pops
            // yield y1 and then x1, which are subtracted in that same order.
            double v0 = stack.Pop();
            double v1 = stack.Pop();
            v0 -= stack.Pop();
            v1 -= stack.Pop();
            // Trace of DET2P(1,1,4,5): v0 = 5-1 = 4 and v1 = 4-1 = 3, giving sqrt(9+16) = 5. The
            // direction of each subtraction is irrelevant after squaring.
            stack.Push(Math.Sqrt(v1 * v1 + v0 * v0));
            return true;
        }
    }

    /// <summary>
    /// Distance between two 3D points given as six operands: x1, y1, z1, x2, y2, z2.
    /// </summary>
    class OprFuncDet3P : Op
    {
        static OprFuncDet3P()
        {
            Entry("DET3P", Create);
        }
        static Op Create()
        {
            return new OprFuncDet3P();
        }
        /// <summary>
        /// Six operands, three per point.
        /// </summary>
        public override int paramcount { get { return 6; } }
        public override bool Eval(Stack<double> stack)
        {
            double v0 = stack.Pop();
            double v1 = stack.Pop();
            double v2 = stack.Pop();
            // The first point is popped in z, y, x order, which lines it up with v0, v1 and v2.
            // Trace of (0,0,0,1,2,2): v0 = 2, v1 = 2, v2 = 1, giving sqrt(9) = 3.
            v0 -= stack.Pop();
            v1 -= stack.Pop();
            v2 -= stack.Pop();
            stack.Push(Math.Sqrt(v2 * v2 + v1 * v1 + v0 * v0));
            return true;
        }
    }

    /// <summary>
    /// Converts radians to degrees: π gives 180 and π/2 gives 90.
    /// </summary>
    class OprFuncDeg : Op
    {
        static OprFuncDeg()
        {
            Entry("DEG", Create);
        }
        static Op Create()
        {
            return new OprFuncDeg();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(stack.Pop() / Math.PI * 180);
            return true;
        }
    }

    /// <summary>
    /// Converts degrees to radians: 180 gives π and 90 gives π/2.
    /// </summary>
    class OprFuncRad : Op
    {
        static OprFuncRad()
        {
            Entry("RAD", Create);
        }
        static Op Create()
        {
            return new OprFuncRad();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(stack.Pop() / 180 * Math.PI);
            return true;
        }
    }

    /// <summary>
    /// Trigonometric functions here take radians. A degree value has to go through RAD first, so
    /// SIN(RAD(30)) is about 0.5.
    /// </summary>
    class OprFuncSin : Op
    {
        static OprFuncSin()
        {
            Entry("SIN", Create);
        }
        static Op Create()
        {
            return new OprFuncSin();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Sin(stack.Pop()));
            return true;
        }
    }

    class OprFuncCos : Op
    {
        static OprFuncCos()
        {
            Entry("COS", Create);
        }
        static Op Create()
        {
            return new OprFuncCos();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Cos(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Near odd multiples of π/2, TAN returns a very large finite value rather than Infinity,
    /// because π/2 is not exactly representable as a double.
    /// </summary>
    class OprFuncTan : Op
    {
        static OprFuncTan()
        {
            Entry("TAN", Create);
        }
        static Op Create()
        {
            return new OprFuncTan();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Tan(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Reciprocal of the cosine. For the same reason as TAN, the cosine at the double nearest π/2
    /// is tiny but nonzero, so the result is huge rather than infinite.
    /// </summary>
    class OprFuncSec : Op
    {
        static OprFuncSec()
        {
            Entry("SEC", Create);
        }
        static Op Create()
        {
            return new OprFuncSec();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(1 / Math.Cos(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Reciprocal of the sine. COSEC(0) divides 1 by 0.0, which in double arithmetic gives
    /// +Infinity without throwing.
    /// </summary>
    class OprFuncCosec : Op
    {
        static OprFuncCosec()
        {
            Entry("COSEC", Create);
        }
        static Op Create()
        {
            return new OprFuncCosec();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(1 / Math.Sin(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Reciprocal of the tangent: COTAN(0) is +Infinity, and COTAN(-0.0) is -Infinity because
    /// tan(-0.0) is -0.0.
    /// </summary>
    class OprFuncCotan : Op
    {
        static OprFuncCotan()
        {
            Entry("COTAN", Create);
        }
        static Op Create()
        {
            return new OprFuncCotan();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(1 / Math.Tan(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Inverse sine, defined for operands in [-1, 1] with results in [-π/2, π/2]. Operands outside
    /// that range give NaN.
    /// </summary>
    class OprFuncAsin : Op
    {
        static OprFuncAsin()
        {
            Entry("ASIN", Create);
        }
        static Op Create()
        {
            return new OprFuncAsin();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Asin(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Inverse cosine, with results in [0, π]. ACOS(1.5) gives NaN.
    /// </summary>
    class OprFuncAcos : Op
    {
        static OprFuncAcos()
        {
            Entry("ACOS", Create);
        }
        static Op Create()
        {
            return new OprFuncAcos();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Acos(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Inverse tangent of any real operand, with results in (-π/2, π/2). Use ATAN2 when the
    /// quadrant matters.
    /// </summary>
    class OprFuncAtan : Op
    {
        static OprFuncAtan()
        {
            Entry("ATAN", Create);
        }
        static Op Create()
        {
            return new OprFuncAtan();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Atan(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Takes arguments in the order ATAN2(y, x) and returns the full-circle angle in [-π, π].
    /// ATAN2(1,0) is π/2 and ATAN2(0,-1) is π.
    /// </summary>
    class OprFuncAtan2 : Op
    {
        static OprFuncAtan2()
        {
            Entry("ATAN2", Create);
        }
        static Op Create()
        {
            return new OprFuncAtan2();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            // x is the second argument and so is on top. It is popped first and then passed as
            // Atan2's second parameter.
            double v0 = stack.Pop();
            double v1 = stack.Pop();
            stack.Push(Math.Atan2(v1, v0));
            return true;
        }
    }

    /// <summary>
    /// SINH, COSH and TANH below delegate directly to System.Math and take one operand each.
    /// </summary>
    class OprFuncSinh : Op
    {
        static OprFuncSinh()
        {
            Entry("SINH", Create);
        }
        static Op Create()
        {
            return new OprFuncSinh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Sinh(stack.Pop()));
            return true;
        }
    }

    class OprFuncCosh : Op
    {
        static OprFuncCosh()
        {
            Entry("COSH", Create);
        }
        static Op Create()
        {
            return new OprFuncCosh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Cosh(stack.Pop()));
            return true;
        }
    }

    class OprFuncTanh : Op
    {
        static OprFuncTanh()
        {
            Entry("TANH", Create);
        }
        static Op Create()
        {
            return new OprFuncTanh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Math.Tanh(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Inverse hyperbolic sine built from log(x + sqrt(x² + 1)). ASINH(0) is log(1), which is 0.
    /// </summary>
    class OprFuncAsinh : Op
    {
        static OprFuncAsinh()
        {
            Entry("ASINH", Create);
        }
        static Op Create()
        {
            return new OprFuncAsinh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            double x = stack.Pop();
            stack.Push(Math.Log(x + Math.Sqrt(x * x + 1)));
            return true;
        }
    }

    /// <summary>
    /// Inverse hyperbolic cosine built from log(x + sqrt(x² - 1)), defined for x ≥ 1. ACOSH(1) is
    /// 0, and any x below 1 gives NaN through a negative root or a non-positive log argument, as in
    /// x = -2.
    /// </summary>
    class OprFuncAcosh : Op
    {
        static OprFuncAcosh()
        {
            Entry("ACOSH", Create);
        }
        static Op Create()
        {
            return new OprFuncAcosh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            double x = stack.Pop();
            stack.Push(Math.Log(x + Math.Sqrt(x * x - 1)));
            return true;
        }
    }

    /// <summary>
    /// Inverse hyperbolic tangent built from half of log((1+x)/(1-x)). ATANH(0.5) is ln(3)/2, about
    /// 0.549.
    /// </summary>
    class OprFuncAtanh : Op
    {
        static OprFuncAtanh()
        {
            Entry("ATANH", Create);
        }
        static Op Create()
        {
            return new OprFuncAtanh();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            double x = stack.Pop();
            // At x = 1 the ratio is 2/0, which is +Infinity, so the result is +Infinity. At x = -1
            // the ratio is 0, giving -Infinity. Any |x| > 1 makes the ratio negative and gives
            // NaN.
            stack.Push(Math.Log((1 + x) / (1 - x)) / 2);
            return true;
        }
    }

    /// <summary>
    /// Passes its one operand to Noise1d.noise and pushes the result. The _T, _L and _S classes
    /// that follow feed the same single operand to Noise1d.Tile, Linear and Special.
    /// </summary>
    class OprFuncNoise1D : Op
    {
        static OprFuncNoise1D()
        {
            Entry("NOISE1D", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise1D();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Noise1d.noise(stack.Pop()));
            return true;
        }
    }

    class OprFuncNoise1D_T : Op
    {
        static OprFuncNoise1D_T()
        {
            Entry("NOISE1D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise1D_T();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Noise1d.Tile(stack.Pop()));
            return true;
        }
    }

    class OprFuncNoise1D_L : Op
    {
        static OprFuncNoise1D_L()
        {
            Entry("NOISE1D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise1D_L();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Noise1d.Linear(stack.Pop()));
            return true;
        }
    }

    class OprFuncNoise1D_S : Op
    {
        static OprFuncNoise1D_S()
        {
            Entry("NOISE1D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise1D_S();
        }
        public override int paramcount { get { return 1; } }
        public override bool Eval(Stack<double> stack)
        {
            stack.Push(Noise1d.Special(stack.Pop()));
            return true;
        }
    }

    /// <summary>
    /// Takes two operands in (u, v) order and packs them into a p2d for Noise2d.noise. The three 2D
    /// variants below use the same order.
    /// </summary>
    class OprFuncNoise2D : Op
    {
        static OprFuncNoise2D()
        {
            Entry("NOISE2D", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise2D();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            // v was pushed last, so it is popped first. Swapping the pops would transpose the
            // coordinates passed on.
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise2d.noise(new p2d(u, v)));
            return true;
        }
    }

    class OprFuncNoise2D_T : Op
    {
        static OprFuncNoise2D_T()
        {
            Entry("NOISE2D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise2D_T();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise2d.Tile(new p2d(u, v)));
            return true;
        }
    }

    /// <summary>
    /// Registered under NOISE2D_L. It pops operands in the same order as NOISE2D and calls
    /// Noise2d.Linear.
    /// </summary>
    class OprFuncNoise2d_L : Op
    {
        static OprFuncNoise2d_L()
        {
            Entry("NOISE2D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise2d_L();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise2d.Linear(new p2d(u, v)));
            return true;
        }
    }

    class OprFuncNoise2D_S : Op
    {
        static OprFuncNoise2D_S()
        {
            Entry("NOISE2D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise2D_S();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise2d.Special(new p2d(u, v)));
            return true;
        }
    }

    /// <summary>
    /// Takes three operands in (u, v, w) order and packs them into a p3d. w is popped first, then
    /// v, then u.
    /// </summary>
    class OprFuncNoise3D : Op
    {
        static OprFuncNoise3D()
        {
            Entry("NOISE3D", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise3D();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise3d.noise(new p3d(u, v, w)));
            return true;
        }
    }

    /// <summary>
    /// Registered under NOISE3D_T, with the same pop order as NOISE3D, and passes the point to
    /// Noise3d.Tile.
    /// </summary>
    class OprFuncNose3D_T : Op
    {
        static OprFuncNose3D_T()
        {
            Entry("NOISE3D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncNose3D_T();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise3d.Tile(new p3d(u, v, w)));
            return true;
        }
    }

    class OprFuncNoise3D_L : Op
    {
        static OprFuncNoise3D_L()
        {
            Entry("NOISE3D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise3D_L();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise3d.Linear(new p3d(u, v, w)));
            return true;
        }
    }

    class OprFuncNoise3D_S : Op
    {
        static OprFuncNoise3D_S()
        {
            Entry("NOISE3D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncNoise3D_S();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Noise3d.Special(new p3d(u, v, w)));
            return true;
        }
    }

    /// <summary>
    /// Takes two operands: a position followed by f, which is the top value. f is truncated toward
    /// zero with an int cast, so 3.9 becomes 3 and -1.5 becomes -1.
    /// </summary>
    class OprFuncTurb1D : Op
    {
        static OprFuncTurb1D()
        {
            Entry("TURB1D", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb1D();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            // This Pop runs after f has been removed, so it reads the position underneath. That
            // order matches the argument order TURB1D(x, f).
            stack.Push(Turb1d.turb(stack.Pop(), (int)f));
            return true;
        }
    }

    class OprFuncTurb1D_T : Op
    {
        static OprFuncTurb1D_T()
        {
            Entry("TURB1D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb1D_T();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            // Same pop order as TURB1D: f first, then the position. Only the target is different,
            // Turb1d.Tile.
            double f = stack.Pop();
            stack.Push(Turb1d.Tile(stack.Pop(), (int)f));
            return true;
        }
    }

    class OprFuncTurb1D_L : Op
    {
        static OprFuncTurb1D_L()
        {
            Entry("TURB1D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb1D_L();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            stack.Push(Turb1d.Linear(stack.Pop(), (int)f));
            return true;
        }
    }

    class OprFuncTurb1D_S : Op
    {
        static OprFuncTurb1D_S()
        {
            Entry("TURB1D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb1D_S();
        }
        public override int paramcount { get { return 2; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            stack.Push(Turb1d.Special(stack.Pop(), (int)f));
            return true;
        }
    }

    /// <summary>
    /// Takes three operands in the order u, v, f: two coordinates packed into a p2d, plus f
    /// truncated to int.
    /// </summary>
    class OprFuncTurb2D : Op
    {
        static OprFuncTurb2D()
        {
            Entry("TURB2D", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb2D();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            // The last argument, f, is popped first, then v and u, so the p2d is built in the
            // original (u, v) order.
            double f = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb2d.turb(new p2d(u, v), (int)f));
            return true;
        }
    }

    class OprFuncTurb2D_T : Op
    {
        static OprFuncTurb2D_T()
        {
            Entry("TURB2D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb2D_T();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb2d.Tile(new p2d(u, v), (int)f));
            return true;
        }
    }

    class OprFuncTurb2D_L : Op
    {
        static OprFuncTurb2D_L()
        {
            Entry("TURB2D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb2D_L();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb2d.Linear(new p2d(u, v), (int)f));
            return true;
        }
    }

    class OprFuncTurb2D_S : Op
    {
        static OprFuncTurb2D_S()
        {
            Entry("TURB2D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb2D_S();
        }
        public override int paramcount { get { return 3; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb2d.Special(new p2d(u, v), (int)f));
            return true;
        }
    }

    /// <summary>
    /// Takes four operands in the order u, v, w, f: a p3d point plus f truncated to int, as in the
    /// 1D and 2D turbulence functions.
    /// </summary>
    class OprFuncTurb3D : Op
    {
        static OprFuncTurb3D()
        {
            Entry("TURB3D", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb3D();
        }
        public override int paramcount { get { return 4; } }
        public override bool Eval(Stack<double> stack)
        {
            // Four pops in reverse argument order. The values must be read in this sequence for
            // the p3d to receive (u, v, w) and f to come from the last argument.
            double f = stack.Pop();
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb3d.turb(new p3d(u, v, w), (int)f));
            return true;
        }
    }

    class OprFuncTurb3D_T : Op
    {
        static OprFuncTurb3D_T()
        {
            Entry("TURB3D_T", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb3D_T();
        }
        public override int paramcount { get { return 4; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb3d.Tile(new p3d(u, v, w), (int)f));
            return true;
        }
    }

    class OprFuncTurb3D_L : Op
    {
        static OprFuncTurb3D_L()
        {
            Entry("TURB3D_L", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb3D_L();
        }
        public override int paramcount { get { return 4; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb3d.Linear(new p3d(u, v, w), (int)f));
            return true;
        }
    }

    /// <summary>
    /// Same operand order and f truncation as TURB3D, with the point and count passed to
    /// Turb3d.Special.
    /// </summary>
    class OprFuncTurb3D_S : Op
    {
        static OprFuncTurb3D_S()
        {
            Entry("TURB3D_S", Create);
        }
        static Op Create()
        {
            return new OprFuncTurb3D_S();
        }
        public override int paramcount { get { return 4; } }
        public override bool Eval(Stack<double> stack)
        {
            double f = stack.Pop();
            double w = stack.Pop();
            double v = stack.Pop();
            double u = stack.Pop();
            stack.Push(Turb3d.Special(new p3d(u, v, w), (int)f));
            return true;
        }
    }
}
