/*
 * Covers the point-producing statics of Expr: MakeLine and MakePlane sample parameter ranges into
 * formulas, CalcPoints rewrites points, ModLine and ModPlane apply coordinate modes, and
 * SetPointArray fills point lists read by the PL, PLT and PLL formula functions. The variable
 * array, varEntry slots, ModConst and the point lists are static and shared, so each test sets the
 * state it reads before evaluating.
 */
using System;
using System.Linq;
using ExprLn;
using Xunit;

public class PointTests
{
    /// <summary>
    /// Unlike the helper in ExprTests, this registers no variable array; each caller does that
    /// first.
    /// </summary>
    static double Eval(string s)
    {
        var e = new Expr(s);
        Assert.True(e.valid, s + ": " + e.errmsg);
        return e.Inter();
    }

    [Fact]
    public void MakeLineSamplesUAndIndex()
    {
        Expr.varArrays(new double[9]);
        Expr.varEntry("u", 0);
        Expr.varEntry("i", 1);
        // u runs from 2 to 4 in 4 steps and i counts 0 to 4, so line[3] has z = 3.5*3 = 10.5.
        p3d[] line = Expr.MakeLine(new Expr("u"), new Expr("i"), new Expr("u*i"), 2, 4, 4, false, 0);
        Assert.Equal(new[] { 2, 2.5, 3, 3.5, 4 }, line.Select(p => p.x));
        Assert.Equal(new double[] { 0, 1, 2, 3, 4 }, line.Select(p => p.y));
        Assert.Equal(10.5, line[3].z);
        // With the flag true the same call returns one point fewer.
        Assert.Equal(4, Expr.MakeLine(new Expr("u"), new Expr("i"), new Expr("0"), 2, 4, 4, true, 0).Length);
    }

    [Fact]
    public void PositiveSeedRepeatsRandOnEveryCall()
    {
        Expr.varArrays(new double[9]);
        var r = new Expr("rand");
        // Seed 5: the first rand, x of point 0, equals the first NextDouble of a new Random(5),
        // and the second call repeats the first, so the seed is reapplied on every call.
        p3d[] a = Expr.MakeLine(r, r, r, 0, 1, 2, false, 5);
        p3d[] b = Expr.MakeLine(r, r, r, 0, 1, 2, false, 5);
        Assert.Equal(new Random(5).NextDouble(), a[0].x);
        Assert.Equal(a.Select(p => p.z), b.Select(p => p.z));
    }

    [Fact]
    public void MakePlaneIndexesVThenU()
    {
        Expr.varArrays(new double[9]);
        Expr.varEntry("u", 0);
        Expr.varEntry("v", 1);
        Expr.varEntry("iu", 3);
        Expr.varEntry("iv", 4);
        // u spans 0 to 1 in 2 steps with all 3 points kept; v spans 5 to 6 in 2 steps with the
        // flag true, keeping 5 and 5.5. The array is indexed [v, u], so s[1,2] has u = 1, v = 5.5
        // and z = 2*10+1 = 21.
        p3d[,] s = Expr.MakePlane(new Expr("u"), new Expr("v"), new Expr("iu*10+iv"),
            0, 1, 2, false, 5, 6, 2, true, 0);
        Assert.Equal(2, s.GetLength(0));
        Assert.Equal(3, s.GetLength(1));
        Assert.Equal(1.0, s[1, 2].x);
        Assert.Equal(5.5, s[1, 2].y);
        Assert.Equal(21.0, s[1, 2].z);
    }

    [Fact]
    public void CalcPointsUsesOriginalCoordinatesAndBounds()
    {
        Expr.varArrays(new double[9]);
        Expr.varEntry("x", 0);
        Expr.varEntry("y", 1);
        Expr.varEntry("xmax", 3);
        Expr.varEntry("xmin", 4);
        Expr.varEntry("zmin", 8);
        p3d[] pts = { new p3d(1, 2, 3), new p3d(5, 0, -1) };
        // From the results, xmin = 1, xmax = 5 and zmin = -1, the bounds of the input points. z of
        // point 0 is 1+(-1) = 0, so x in the third formula is the original 1, not the new 0.
        Expr.CalcPoints(pts, new Expr("x-xmin"), new Expr("xmax+y"), new Expr("x+zmin"));
        Assert.Equal(new double[] { 0, 7, 0 }, new[] { pts[0].x, pts[0].y, pts[0].z });
        Assert.Equal(new double[] { 4, 5, 4 }, new[] { pts[1].x, pts[1].y, pts[1].z });
    }

    [Fact]
    public void ModLineAndModPlaneMapEveryPoint()
    {
        p3d[] line = { new p3d(2, Math.PI / 2, 5) };
        // Cylinder mode takes (r, angle, z) to (r cos, r sin, z): 2 at pi/2 gives (0, 2, 5).
        Expr.ModLine(line, Expr.CoMode.CYLINDER);
        Assert.Equal(0.0, line[0].x, 12);
        Assert.Equal(2.0, line[0].y, 12);
        Assert.Equal(5.0, line[0].z);
        p3d[,] plane = { { new p3d(2, 0, 0), new p3d(1, 1, 1) } };
        // z squared: 2 gives 4, and (1+i)^2 = 2i gives y = 2.
        Expr.ModPlane(plane, Expr.CoMode.TOKAKU01);
        Assert.Equal(4.0, plane[0, 0].x);
        Assert.Equal(2.0, plane[0, 1].y);
    }

    // Expected values are the textbook coordinates (scale ModConst = 2.5) and, for TOKAKU, the
    // complex maps of z = x + iy, worked out apart from the library.
    [Theory]
    [InlineData(Expr.CoMode.CYLINDER, 2, 0.5, 0.3, 1.75516512378, 0.958851077208, 0.3)]
    [InlineData(Expr.CoMode.SPHERE, 2, 0.5, 0.3, 0.916025421695, 0.283359868494, 1.75516512378)]
    [InlineData(Expr.CoMode.LATH, 2, 0.5, 0.3, 1.91067297825, 0.591040413323, 0.5)]
    [InlineData(Expr.CoMode.HOUBUTSU_CHUU, 0.7, 0.4, 0.3, 0.4125, 0.7, 0.3)]
    [InlineData(Expr.CoMode.DAEN_CHUU, 0.7, 0.4, 0.3, 2.89021802992, 0.738516019182, 0.3)]
    [InlineData(Expr.CoMode.KAITEN_HOUBUTSU, 0.7, 0.4, 0.3, 0.668735542388, 0.206864144663, 0.4125)]
    [InlineData(Expr.CoMode.HENCHOU_DAEN, 0.7, 0.4, 0.3, 0.705531300928, 0.218246406611, 2.89021802992)]
    [InlineData(Expr.CoMode.HENPEI_DAEN, 0.7, 0.4, 0.3, 1.16738735525, 0.361115226315, 1.74675464613)]
    [InlineData(Expr.CoMode.SOUKYOKU, 0.7, 0.4, 0.3, 2.78372217213, 0.861106176682, 5.67618610927)]
    [InlineData(Expr.CoMode.ENKAN, 0.7, 0.4, 0.3, 5.42266770925, 1.67742769206, 2.91386564192)]
    [InlineData(Expr.CoMode.TOKAKU01, 0.7, 0.4, 0.3, 0.33, 0.56, 0.3)]                             // z^2
    [InlineData(Expr.CoMode.TOKAKU02, -0.6, -0.8, 0.3, 0.4472135955, -0.894427191, 0.3)]           // sqrt z
    [InlineData(Expr.CoMode.TOKAKU03, 0.7, 0.4, 0.3, 0.007, 0.524, 0.3)]                           // z^3
    [InlineData(Expr.CoMode.TOKAKU04, -0.6, -0.8, 0.3, 0.739748947239, -0.672882972781, 0.3)]      // cbrt z
    [InlineData(Expr.CoMode.TOKAKU05, 0.7, 0.4, 0.3, 0.157321946761, 0.562032200975, 0.3)]         // z^c
    [InlineData(Expr.CoMode.TOKAKU06, -0.6, -0.8, 0.3, 0.632732912919, -0.774370105898, 0.3)]      // z^(1/c)
    [InlineData(Expr.CoMode.TOKAKU07, 0.7, 0.4, 0.3, 1.07692307692, -0.615384615385, 0.3)]         // 1/z
    [InlineData(Expr.CoMode.TOKAKU08, 0.7, 0.4, 0.3, 1.77692307692, -0.215384615385, 0.3)]         // z + 1/z
    [InlineData(Expr.CoMode.TOKAKU09, 0.7, 0.4, 0.3, 0.479057791307, -0.7538632605, 0.3)]          // z + 1/z + ic ln z
    [InlineData(Expr.CoMode.TOKAKU10, 0.7, 0.4, 0.3, -0.215391458046, 0.519146114247, 0.3)]        // ln z
    [InlineData(Expr.CoMode.TOKAKU11, 0.7, 0.4, 0.3, 0.484608541954, 0.919146114247, 0.3)]         // z + ln z
    [InlineData(Expr.CoMode.TOKAKU12, 0.7, 0.4, 0.3, 0.559015187263, -2.79856871317, 0.3)]         // ln((z+c)/(z-c))
    [InlineData(Expr.CoMode.TOKAKU13, 0.7, 0.4, 0.3, 1.78279061888, 3.04727870226, 0.3)]           // ln((z+c)(z-c))
    [InlineData(Expr.CoMode.TOKAKU14, 0.7, 0.4, 0.3, 0.672843742152, 0.491451363467, 0.3)]         // arcsin z
    [InlineData(Expr.CoMode.TOKAKU15, 0.7, 0.4, 0.3, 0.897952584643, 0.491451363467, 0.3)]         // f = ln(z + i sqrt(1-z^2)): (Im f, Re f)
    [InlineData(Expr.CoMode.TOKAKU16, 0.7, 0.4, 0.3, 0.662908831834, 0.264651738514, 0.3)]         // arctan z
    [InlineData(Expr.CoMode.TOKAKU17, 0.7, 0.4, 0.3, 0.625358987935, 0.579192942599, 0.3)]         // artanh z
    public void CoordinateModeFollowsItsFormula(Expr.CoMode mode, double x, double y, double z,
        double ex, double ey, double ez)
    {
        // ModConst is static, so each row sets it. p is read back after ModLine, so the mode
        // changes the point object itself. Example: CYLINDER gives 2*cos 0.5 = 1.75516 for x, and
        // TOKAKU01 gives (0.7+0.4i)^2 = 0.33+0.56i.
        Expr.ModConst = 2.5;
        var p = new p3d(x, y, z);
        Expr.ModLine(new[] { p }, mode);
        Assert.Equal(ex, p.x, 1e-9);
        Assert.Equal(ey, p.y, 1e-9);
        Assert.Equal(ez, p.z, 1e-9);
    }

    [Fact]
    public void ModeOverflowThrowsAndKeepsEarlierPointsChanged()
    {
        p3d[] pts = { new p3d(2, 0, 0), new p3d(0, 0, 0), new p3d(4, 0, 0) };
        // 1/z of the second point, (0,0), is infinite, so the exception stops the loop: point 0
        // already holds 1/2, and point 2 still holds 4 instead of 0.25.
        Exception ex = Assert.Throws<Exception>(() => Expr.ModLine(pts, Expr.CoMode.TOKAKU07));
        Assert.Equal("オーバーフロー", ex.Message);
        Assert.Equal(0.5, pts[0].x);
        Assert.Equal(4.0, pts[2].x);
    }

    /// <summary>
    /// List 0 holds five points (i, 10+i, 100+i) and list 1 two points.
    /// </summary>
    static void SetLists()
    {
        Expr.varArrays(new double[9]);
        Expr.SetPointArray(Enumerable.Range(0, 5).Select(i => new p3d(i, 10 + i, 100 + i)).ToArray(), 0);
        Expr.SetPointArray(new[] { new p3d(7, 8, 9), new p3d(-7, -8, -9) }, 1);
    }

    [Fact]
    public void PlWrapsThePointIndexAndClampsTheList()
    {
        SetLists();
        // One argument indexes list 0 and wraps, so -1 gives point 4 and 6 gives point 1. With two
        // arguments the list number comes first and is clamped, so list 3 and list 9 both read
        // list 1.
        Assert.Equal(5.0, Eval("PL_C()"));
        Assert.Equal(2.0, Eval("PL_C(1)"));
        Assert.Equal(104.0, Eval("PL_Z(-1)"));
        Assert.Equal(11.0, Eval("PL_Y(6)"));
        Assert.Equal(-8.0, Eval("PL_Y(1,3)"));
        Assert.Equal(9.0, Eval("PL_Z(9,0)"));
        // Argument counts are checked when compiling, so the message is ready without Inter.
        Assert.Equal("PL_X()の引数が足りません", new Expr("PL_X()").errmsg);
        Assert.Equal("PLC()の引数が多い", new Expr("PL_C(1,2)").errmsg);
    }

    [Fact]
    public void PltClampsAndTruncatesTheParameter()
    {
        SetLists();
        // The parameter times 4 segments, 0.99*4 = 3.96, truncates to point 3. Values outside 0 to
        // 1 clamp to the ends, so list 1 at 2 gives its last point.
        Assert.Equal(3.0, Eval("PLT_X(0.99)"));
        Assert.Equal(14.0, Eval("PLT_Y(1)"));
        Assert.Equal(10.0, Eval("PLT_Y(-3)"));
        Assert.Equal(-9.0, Eval("PLT_Z(1,2)"));
    }

    [Fact]
    public void PllInterpolatesAlongThePolyline()
    {
        SetLists();
        // 0.6*4 = 2.4 lands between points 2 and 3. List 1 has one segment, so 0.25 gives
        // 9+0.25*(-18) = 4.5. -1 clamps to the start.
        Assert.Equal(2.4, Eval("PLL_X(0.6)"), 12);
        Assert.Equal(12.4, Eval("PLL_Y(0.6)"), 12);
        Assert.Equal(4.5, Eval("PLL_Z(1,0.25)"), 12);
        Assert.Equal(0.0, Eval("PLL_X(-1)"));
        Assert.Equal(104.0, Eval("PLL_Z(1)"));
    }
}
