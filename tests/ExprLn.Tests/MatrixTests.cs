/*
 * Checks m4d multiplication of matrices and points, InvertHM, p4d midpoints and m2d in-place
 * addition and subtraction against hand-worked values, with constructor arguments given row by
 * row.
 */
using ExprLn;
using Xunit;

public class MatrixTests
{
    [Fact]
    public void M4dMultipliesRowByColumn()
    {
        var a = new m4d(1, 2, 3, 4, 5, 6, 7, 8, 2, 0, 1, 3, 4, 1, 0, 2);
        var b = new m4d(2, 1, 0, 3, 1, 3, 2, 0, 0, 1, 4, 1, 3, 0, 1, 2);
        // First entry: row (1,2,3,4) times column (2,1,0,3) is 2+2+0+12 = 16.
        Assert.Equal(new double[] { 16, 10, 20, 14, 40, 30, 48, 38, 13, 3, 7, 13, 15, 7, 4, 16 }, (a * b).ToArray());
        p3d p = a * new p3d(1, 1, 1);   // a point: the translation column is added
        // Row 0 gives 1+2+3 plus translation 4 = 10.
        Assert.Equal(new double[] { 10, 26, 6 }, new[] { p.x, p.y, p.z });
    }

    [Fact]
    public void InvertHMUndoesAnAffineMatrixIgnoringTheLastRow()
    {
        var m = new m4d(2, 1, 0, 4, 0, 3, 1, 5, 1, 0, 2, 6, 0, 0, 0, 1);
        // The last row is given as 7,7,7,7, yet m times the inverse is still the identity to 12
        // digits.
        var inv = new m4d(2, 1, 0, 4, 0, 3, 1, 5, 1, 0, 2, 6, 7, 7, 7, 7).InvertHM();
        double[] product = (m * inv).ToArray(), one = m4d.One().ToArray();
        for (int i = 0; i < 16; i++)
            Assert.Equal(one[i], product[i], 12);
    }

    [Fact]
    public void P4dMidPointAveragesComponents()
    {
        Assert.Equal(new double[] { 2, 4, 6, 8 }, new p4d(1, 2, 3, 4).MidPoint(new p4d(3, 6, 9, 12)).ToArray());
    }

    [Fact]
    public void M2dAddsAndSubtractsAnM2dInPlace()
    {
        var m = new m2d(1, 2, 3, 4);
        m.AddQ(new m2d(10, 20, 30, 40));
        m.SubQ(new m2d(1, 2, 4, 8));
        // For example e10 = 3+30-4 = 29.
        Assert.Equal(new double[] { 10, 20, 29, 36 }, new[] { m.e00, m.e01, m.e10, m.e11 });
    }
}
