/*
 * Defines the operators of a stack-based evaluator, where each Op subclass pops its operands from
 * a Stack<double> in Eval and pushes its result. Named functions are built through a string-keyed
 * factory table. InitTable allocates the table, then constructs one instance of each function
 * class so that the class's static constructor runs and passes its name and Create method to
 * Entry. Create(name) later looks that name up and returns a new instance. Operands come off the
 * stack in reverse order, so the top is the rightmost argument.
 */
using System;

namespace ExprLn
{
  /// <summary>
  /// Base operator. Its Eval leaves the stack untouched and returns true, and its paramcount is 0
  /// with a setter that ignores writes.
  /// </summary>
  class Op
  {
    /// <summary>
    /// Maps a function name to a factory for that function's class, and is filled only through
    /// Entry.
    /// </summary>
    static System.Collections.Generic.Dictionary<string, Func<Op>> oplist;
    static public void InitTable()
    {
      // Must be assigned before the constructions below, because each one triggers a static
      // constructor that calls Entry, which adds to this dictionary.
      oplist = new System.Collections.Generic.Dictionary<string, Func<Op>>();
      // The new instance is discarded; creating it forces the type's static constructor to run
      // first, and that constructor registers the name.
      new OprFuncEr();
      new OprFuncErs();
      new OprFuncErp();
      new OprFuncErp_P();
      new OprFuncErp_N();
      new OprFuncErp_M();
      new OprFuncPi();
      new OprFunc_E();
      new OprFuncSgn();
      new OprFuncAbs();
      new OprFuncFloor();
      new OprFuncCeil();
      new OprFuncTrunc();
      new OprFuncPeriod();
      new OprFuncMax();
      new OprFuncMin();
      new OprFuncSum();
      new OprFuncSum2();
      new OprFuncMean();
      new OprFuncSnap();
      new OprFuncClip();
      new OprFuncClip1();
      new OprFuncTval();
      new OprFuncBlend();
      new OprFuncBlend2();
      new OprFuncBlend3();
      new OprFuncBlendw();
      new OprFuncCpr();
      new OprFuncIf();
      new OprFuncTris();
      new OprFuncSeg();
      new OprFuncSegCC();
      new OprFuncSegCO();
      new OprFuncSegOC();
      new OprFuncSegOO();
      new OprFuncIx();
      new OprFuncIxv();
      new OprFuncIxv_T();
      new OprFuncIxv_L();
      new OprFuncIxv_S();
      new OprFuncIxv_SO();
      new OprFuncZero();
      new OprFuncOne();
      new OprFuncFront();
      new OprFuncRear();
      new OprFuncLT();
      new OprFuncLE();
      new OprFuncGT();
      new OprFuncGE();
      new OprFuncEQ();
      new OprFuncNE();
      new OprFuncNot();
      new OprFuncUni();
      new OprFuncPlusP();
      new OprFuncMInusP();
      new OprFuncZeroP();
      new OprFuncEvenP();
      new OprFuncOddP();
      new OprFuncRand();
      new OprFuncWR();
      new OprFuncRD();
      new OprFuncSq();
      new OprFuncCub();
      new OprFuncSqrt();
      new OprFuncPow();
      new OprFuncExp();
      new OprFuncLog();
      new OprFuncLog10();
      new OprFuncDet2();
      new OprFuncDet3();
      new OprFuncDet2P();
      new OprFuncDet3P();
      new OprFuncDeg();
      new OprFuncRad();
      new OprFuncSin();
      new OprFuncCos();
      new OprFuncTan();
      new OprFuncSec();
      new OprFuncCosec();
      new OprFuncCotan();
      new OprFuncAsin();
      new OprFuncAcos();
      new OprFuncAtan();
      new OprFuncAtan2();
      new OprFuncSinh();
      new OprFuncCosh();
      new OprFuncTanh();
      new OprFuncAsinh();
      new OprFuncAcosh();
      new OprFuncAtanh();
      new OprFuncNoise1D();
      new OprFuncNoise1D_T();
      new OprFuncNoise1D_L();
      new OprFuncNoise1D_S();
      new OprFuncNoise2D();
      new OprFuncNoise2D_T();
      new OprFuncNoise2d_L();
      new OprFuncNoise2D_S();
      new OprFuncNoise3D();
      new OprFuncNose3D_T();
      new OprFuncNoise3D_L();
      new OprFuncNoise3D_S();
      new OprFuncTurb1D();
      new OprFuncTurb1D_T();
      new OprFuncTurb1D_L();
      new OprFuncTurb1D_S();
      new OprFuncTurb2D();
      new OprFuncTurb2D_T();
      new OprFuncTurb2D_L();
      new OprFuncTurb2D_S();
      new OprFuncTurb3D();
      new OprFuncTurb3D_T();
      new OprFuncTurb3D_L();
      new OprFuncTurb3D_S();
      new OprFuncWaveSaw();
      new OprFuncWaveTri();
      new OprFuncWaveRect();
      new OprFuncWavePWM();
      new OprFuncStairU();
      new OprFuncStairV();
      new OprFuncPlC();
      new OprFuncPlX();
      new OprFuncPlY();
      new OprFuncPlZ();
      new OprFuncPltX();
      new OprFuncPltY();
      new OprFuncPltZ();
      new OprFuncPllX();
      new OprFuncPllY();
      new OprFuncPllZ();
    }

    /// <summary>
    /// Dictionary.Add throws ArgumentException when the name is already present, so two classes
    /// registering the same name make InitTable fail.
    /// </summary>
    static public void Entry(string name, Func<Op> p)
    {
      oplist.Add(name, p);
    }

    static public Op Create(string name)
    {
      // The lookup uses the default, case-sensitive string comparison. Each call runs the factory,
      // so every caller gets its own instance, and an unknown name yields null instead of an
      // exception.
      if (oplist.ContainsKey(name))
      {
        return (oplist[name]());
      }

      return (null);
    }

    public virtual int paramcount { get { return 0; } set { } }
    public virtual bool Eval(System.Collections.Generic.Stack<double> stack) { return true; }

    /// <summary>
    /// Pops the point index, then an array selector only when the function was given more than one
    /// argument, and returns the point at the wrapped index.
    /// </summary>
    protected p3d pl_index(System.Collections.Generic.Stack<double> stack, int pcount)
    {
      double n = stack.Pop();

      // The selector sits below the index on the stack, so it is popped second, and the cast
      // truncates a fractional selector toward zero.
      int pl = pcount > 1 ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;

      p3d[] pt = Expr.PointsArray[pl];
      int t = pt.Length;

      // Wraps n into [0, t) for both signs. With t = 4: n = 5 gives i = 1, n = -1 gives i = 3.
      int i = (int)(n - Math.Floor(n / t) * t);

      return pt[i];
    }

    /// <summary>
    /// Maps a position p in [0, 1] onto the selected points array. Values outside that range are
    /// clamped first, so the result is always the first or last point for them.
    /// </summary>
    protected p3d plt_index(System.Collections.Generic.Stack<double> stack, int pcount)
    {
      double p = stack.Pop();

      int r = pcount > 1 ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;

      p3d[] pt = Expr.PointsArray[r];
      int t = pt.Length;

      if (p < 0) p = 0;
      else if (p > 1) p = 1;

      // Truncation maps only p = 1 onto the last point. With t = 5: p = 0.5 gives 2, p = 0.99
      // gives 3 (3.96 truncated), and p = 1 gives 4.
      int i = (int)(p * (t - 1));

      return pt[i];
    }
  }

  #region Op基本クラス

  /// <summary>
  /// Checks the value on top without removing it and returns false, the only operator here that
  /// does. Division by zero and similar results surface here as an exception, because the
  /// arithmetic operators never throw.
  /// </summary>
  class OprEnd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double top = stack.Peek();

      if (Double.IsInfinity(top) || Double.IsNaN(top))
      {
        throw new Exception("オーバーフロー");
      }

      return (false);
    }
  }

  /// <summary>
  /// Discards the top value without using it.
  /// </summary>
  class OprDrop : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Pop();
      return (true);
    }
  }

  class OprNeg : Op //符号反転
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(-stack.Pop());
      return (true);
    }
  }

  #region 四則演算子・剰余

  class OprAdd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(stack.Pop() + stack.Pop());
      return (true);
    }
  }

  class OprSub : Op
  {
    /// <summary>
    /// The top is the right operand: pushing 5 then 3 leaves 5 - 3 = 2. Add and Mul pop the same
    /// way, but their order does not matter.
    /// </summary>
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop();
      stack.Push(stack.Pop() - vy);
      return (true);
    }
  }

  class OprMul : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(stack.Pop() * stack.Pop());
      return (true);
    }
  }

  class OprDiv : Op
  {
    /// <summary>
    /// Dividing by zero does not throw. It pushes positive or negative infinity, or NaN for 0 / 0.
    /// </summary>
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop();
      stack.Push(stack.Pop() / vy);
      return (true);
    }
  }

  class OprMod : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      // The C# remainder on doubles takes the sign of the dividend, so -7 % 3 gives -1 and 7 % -3
      // gives 1.
      double vy = stack.Pop();
      stack.Push(stack.Pop() % vy);
      return (true);
    }
  }

  #endregion

  #region 比較・論理演算子

  class OprLT : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      // Comparisons push 1.0 when the relation holds and 0.0 when it does not. Every comparison
      // with NaN is false, so NaN gives 0.0 in all of them except NE.
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx < vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprLE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx <= vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprGT : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx > vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprGE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx >= vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprEQ : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx == vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprNE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx != vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// Any nonzero value counts as true, including NaN, because NaN == 0.0 is false. The result is
  /// therefore 0.0 for NaN.
  /// </summary>
  class OprNot : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push((vx == 0.0) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// Like Not, treats any nonzero value, NaN included, as true, and normalises the result to 1.0 or
  /// 0.0.
  /// </summary>
  class OprOr : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx == 0.0 && vy == 0.0) ? 0.0 : 1.0);
      return (true);
    }
  }

  class OprAnd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx == 0.0 || vy == 0.0) ? 0.0 : 1.0);
      return (true);
    }
  }

  #endregion

  #endregion

  #region 定数・変数

  class OprIntVal : Op
  {
    private long val;

    /// <summary>
    /// The value is converted to double only when evaluated. Integers beyond 2^53 in magnitude lose
    /// precision in that conversion.
    /// </summary>
    public OprIntVal(long val)
    {
      this.val = val;
    }

    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(Convert.ToDouble(val));
      return (true);
    }
  }

  class OprFltVal : Op
  {
    private double val;

    public OprFltVal(double val)
    {
      this.val = val;
    }

    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(val);
      return (true);
    }
  }

  #endregion

  #region 特殊関数

  /// <summary>
  /// ER replaces an infinite or NaN value with 0.0 and passes finite values through unchanged.
  /// </summary>
  class OprFuncEr : Op
  {
    static OprFuncEr()
    {
      Entry("ER", Create);
    }

    static Op Create()
    {
      return (new OprFuncEr());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double n = stack.Pop();

      if (Double.IsInfinity(n) || Double.IsNaN(n))
      {
        n = 0.0;
      }

      stack.Push(n);
      return (true);
    }
  }

  /// <summary>
  /// ERS takes a value and three replacements, one each for negative infinity, NaN and positive
  /// infinity. Finite values pass through unchanged.
  /// </summary>
  class OprFuncErs : Op
  {
    static OprFuncErs()
    {
      Entry("ERS", Create);
    }

    static Op Create()
    {
      return (new OprFuncErs());
    }
    public override int paramcount { get; set; } = 4;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double np, nm, na, n;

      // The replacements are popped top first. Pushing x, -1, 0, 1 gives -1 for x = -infinity, 0
      // for NaN, 1 for +infinity, and x otherwise.
      np = stack.Pop();
      na = stack.Pop();
      nm = stack.Pop();
      n = stack.Pop();

      if (Double.IsNegativeInfinity(n))
      {
        n = nm;
      }
      else if (Double.IsNaN(n))
      {
        n = na;
      }
      else if (Double.IsPositiveInfinity(n))
      {
        n = np;
      }

      stack.Push(n);
      return (true);
    }
  }

  /// <summary>
  /// ERP pushes 1.0 when the value is infinite of either sign or NaN, and 0.0 when it is finite.
  /// </summary>
  class OprFuncErp : Op
  {
    static OprFuncErp()
    {
      Entry("ERP", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsInfinity(vx) || Double.IsNaN(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// ERP_P pushes 1.0 only for positive infinity. NaN and negative infinity give 0.0.
  /// </summary>
  class OprFuncErp_P : Op
  {
    static OprFuncErp_P()
    {
      Entry("ERP_P", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_P());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsPositiveInfinity(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// ERP_N pushes 1.0 only for NaN. Infinities of either sign give 0.0.
  /// </summary>
  class OprFuncErp_N : Op
  {
    static OprFuncErp_N()
    {
      Entry("ERP_N", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_N());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsNaN(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// ERP_M pushes 1.0 only for negative infinity.
  /// </summary>
  class OprFuncErp_M : Op
  {
    static OprFuncErp_M()
    {
      Entry("ERP_M", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_M());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsNegativeInfinity(vx) ? 1.0 : 0.0);
      // The base Eval leaves the stack unchanged and returns true, so the result matches the other
      // ERP variants.
      return (base.Eval(stack));
    }
  }

  #endregion
}
