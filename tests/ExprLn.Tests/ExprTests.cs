/*
 * Exercises the Expr formula compiler and evaluator: constructing an Expr compiles the string and
 * reports failure through valid and errmsg, and Inter evaluates against a static variable array
 * registered with varArrays. Variable names are bound to array slots by varEntry before compiling,
 * and values are read from the array when Inter runs. Cases cover precedence, unary minus,
 * comparison, logic, comma sequences, built-in functions, compile error messages and the overflow
 * check on results.
 */
using System;
using ExprLn;
using Xunit;

public class ExprTests
{
    /// <summary>
    /// Registers a fresh zeroed 9-slot array so no variable value from an earlier test is seen,
    /// then fails with the formula and its errmsg if compiling did not succeed.
    /// </summary>
    static double Eval(string s)
    {
        Expr.varArrays(new double[9]);
        var e = new Expr(s);
        Assert.True(e.valid, s + ": " + e.errmsg);
        return e.Inter();
    }

    /// <summary>
    /// Only compiling is checked here, so no variable array is registered.
    /// </summary>
    static string Error(string s)
    {
        var e = new Expr(s);
        Assert.False(e.valid, s);
        return e.errmsg;
    }

    [Fact]
    public void CompilesAndEvaluatesWithVariables()
    {
        double[] vars = new double[9];
        Expr.varArrays(vars);                  // formulas read and write this array
        Expr.varEntry("u", 0);                 // MakeLine puts the sample value in vars[0]
        Expr.varEntry("a", 2);
        Expr bad = new Expr("a*(2+1");
        string why = bad.valid ? "" : bad.errmsg;   // ")がない"
        // Names registered above resolve at compile time, so "a" reads slot 2.
        Expr e = new Expr("a*2+1");
        if (!e.valid) throw new ArgumentException(e.errmsg);
        // Set after compiling and still seen, giving 3*2+1 = 7; the same value 3 makes y = a*u = 3
        // at u = 1 in the line below.
        vars[2] = 3;
        double y = e.Inter();                  // 7
        p3d[] line = Expr.MakeLine(new Expr("u"), new Expr("a*u"), new Expr("0"), 0, 1, 4, false, 0);
        // 5 points at u = 0, 0.25, 0.5, 0.75, 1; line[4] is (1, 3, 0)
        Assert.Equal(")がない", why);
        Assert.Equal(7.0, y);
        Assert.Equal(5, line.Length);
        Assert.Equal(3.0, line[4].y);
    }

    /// <summary>
    /// Worked case: 7-5%3 reads as 7-(5%3) = 7-2 = 5, and 16/4/2 as (16/4)/2 = 2.
    /// </summary>
    [Theory]
    [InlineData("2+3*4", 14)]     // * before +
    [InlineData("7-5%3", 5)]      // % at the level of *
    [InlineData("2-3-4", -5)]     // + and - associate left
    [InlineData("16/4/2", 2)]     // * / % associate left
    [InlineData("(2+3)*4", 20)]
    [InlineData("1+1<3", 1)]      // arithmetic before comparison
    [InlineData("1<2&&2", 1)]     // comparison before &&
    [InlineData("1||0&&0", 1)]    // && before ||
    public void PrecedenceAndAssociativity(string s, double expected)
    {
        Assert.Equal(expected, Eval(s));
    }

    [Fact]
    public void UnaryMinusLeadsATermOnly()
    {
        // A minus may open an expression or the right side of a comparison (1<-2 gives 0), but not
        // follow *, which gives the syntax error message.
        Assert.Equal(-5.0, Eval("-2-3"));
        Assert.Equal(3.0, Eval("-(2-5)"));
        Assert.Equal(0.0, Eval("1<-2"));
        Assert.Equal("文法エラー", Error("2*-3"));
    }

    [Theory]
    [InlineData("1<2", "2<2")]
    [InlineData("2<=2", "3<=2")]
    [InlineData("3>2", "2>2")]
    [InlineData("2>=2", "2>=3")]
    [InlineData("2==2", "2==3")]
    [InlineData("2!=3", "2!=2")]
    public void ComparisonPushesOneWhenItHolds(string holds, string fails)
    {
        // Each pair sits on the boundary, so equal operands separate < from <= and > from >=.
        Assert.Equal(1.0, Eval(holds));
        Assert.Equal(0.0, Eval(fails));
    }

    [Fact]
    public void LogicTreatsNonzeroAsTrue()
    {
        Assert.Equal(10.0, Eval("IF(1<2,10,20)"));
        // Had ! bound to 1 alone, 0<2 would give 1; the 0 shows it negates the result 1 of the
        // comparison.
        Assert.Equal(0.0, Eval("!1<2"));       // ! applies to the comparison
        Assert.Equal(1.0, Eval("0||2"));
        Assert.Equal(0.0, Eval("2&&0"));
        // Comparisons do not chain: parsing stops after 1<2 and the rest is reported as leftover
        // text.
        Assert.Equal("余分な記述がある", Error("1<2<3"));
        Assert.Equal("文法エラー", Error("!!0"));
    }

    [Fact]
    public void CommaKeepsTheLastValueAndEarlierSideEffects()
    {
        // WR stores 5 in slot 1, then RD(1)+1 gives 6; the value is the last item, and the earlier
        // write still takes effect.
        Assert.Equal(6.0, Eval("WR(1,5), RD(1)+1"));
        // Parentheses make (7,8) a single argument whose value is 8.
        Assert.Equal(8.0, Eval("IF(1,(7,8),9)"));
    }

    [Fact]
    public void ZeroArgumentFunctionTakesOptionalEmptyParentheses()
    {
        // A function with no arguments gives the same value with or without empty parentheses;
        // passing an argument reports the missing-")" message.
        Assert.Equal(Eval("PI"), Eval("PI()"));
        Assert.Equal("「)」がない", Error("PI(1)"));
    }

    [Fact]
    public void RandWorksBeforeAnyMakeLine()
    {
        // Runs the class's static constructor again with no generator, as in a tool that never
        // calls MakeLine or MakePlane.
        Expr.Rand = null;
        typeof(Expr).TypeInitializer.Invoke(null, null);
        Expr.varArrays(new double[9]);
        // Passes only if the rerun static constructor leaves a generator that rand can use.
        double r = new Expr("rand").Inter();
        Assert.InRange(r, 0.0, 1.0);
    }

    [Fact]
    public void VariableArgumentFunctionsCountTheirArguments()
    {
        // SUM accepts zero arguments and gives 0, while MAX and REAR need at least one, and that
        // is checked at compile time.
        Assert.Equal(0.0, Eval("SUM()"));
        Assert.Equal(7.0, Eval("MAX(3,7,5)"));
        Assert.Equal(1.0, Eval("FRONT(1,2,3)"));
        Assert.Equal(3.0, Eval("REAR(1,2,3)"));
        Assert.Equal("Max()の引数がない", Error("MAX()"));
        Assert.Equal("REAR()に引数がありません。", Error("REAR()"));
    }

    [Fact]
    public void TrisPicksBySignAndNaNFallsToTheMiddle()
    {
        // A negative first argument picks the second, a positive one the fourth, and NaN (0/0) the
        // third.
        Assert.Equal(1.0, Eval("TRIS(-4,1,2,3)"));
        Assert.Equal(3.0, Eval("TRIS(4,1,2,3)"));
        Assert.Equal(2.0, Eval("TRIS(0/0,1,2,3)"));
    }

    [Fact]
    public void IxvSoEndsAtTheInnerValuesOutsideZeroToOne()
    {
        // One span from 10 to 20; 0 and 30 only steer its ends.
        Assert.Equal(10.0, Eval("IXV_SO(0,0,10,20,30)"));
        // A parameter below 0 ends at the inner value 10 instead of extrapolating toward 0.
        Assert.Equal(10.0, Eval("IXV_SO(-0.5,0,10,20,30)"));
        Assert.Equal(20.0, Eval("IXV_SO(1,0,10,20,30)"));
    }

    [Fact]
    public void DecimalNumbersReadTheSameInACommaCulture()
    {
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // de-DE writes decimals with a comma; the finally restores the thread's culture for the
        // tests that follow.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
        try {
            Assert.Equal(1.5, Eval("1.5"));
        } finally {
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
        }
    }

    [Theory]
    [InlineData("foo+1", "未登録の名称です")]
    [InlineData("(1+2", ")がない")]
    [InlineData("SIN(1", "「)」がない")]
    [InlineData("SIN 1", "「(」がない")]
    [InlineData("POW(1 2)", "「,」がない")]
    [InlineData("1 2", "余分な記述がある")]
    [InlineData("1.5e", "実数表記の誤り")]
    [InlineData("1.5e+x", "実数表記の誤り")]
    [InlineData("1 # 2", "知らない記号")]
    [InlineData("1+*2", "文法エラー")]
    public void ErrorComesBackInErrmsg(string s, string message)
    {
        // "(1+2" and "SIN(1" show that a missing ")" after grouping and one after a function call
        // get different messages.
        Assert.Equal(message, Error(s));
    }

    [Fact]
    public void OverflowIsCheckedOnTheFinalResultOnly()
    {
        Expr.varArrays(new double[9]);
        // 1/0 is a double infinity, not a divide error; Inter throws a plain Exception only when
        // the final result is not finite.
        Exception ex = Assert.Throws<Exception>(() => new Expr("1/0").Inter());
        Assert.Equal("オーバーフロー", ex.Message);
        // ER clears the infinity inside the formula, so 0+1 gives 1 and no exception is raised.
        Assert.Equal(1.0, Eval("ER(1/0)+1"));
    }

    [Fact]
    public void ErsReplacesEachNonFiniteKindByItsOwnArgument()
    {
        // Each non-finite kind has its own replacement: -inf gives the second argument, NaN the
        // third, +inf the fourth, and a finite value passes through.
        Assert.Equal(1.0, Eval("ERS(-1/0,1,2,3)"));
        Assert.Equal(2.0, Eval("ERS(0/0,1,2,3)"));
        Assert.Equal(3.0, Eval("ERS(1/0,1,2,3)"));
        Assert.Equal(5.0, Eval("ERS(5,1,2,3)"));
    }
}
