using ExprLn;
using Xunit;

public class ExprTests
{
    [Fact]
    public void CompilesAndEvaluatesWithVariables()
    {
        var vars = new double[9];
        Expr.varArrays(vars);
        Expr.varEntry("a", 2);
        var e = new Expr("a*2+1");
        Assert.True(e.valid, e.errmsg);
        vars[2] = 3;
        Assert.Equal(7.0, e.Inter());
        var bad = new Expr("a*(2+1");
        Assert.False(bad.valid);
        Assert.False(string.IsNullOrEmpty(bad.errmsg));
    }
}
