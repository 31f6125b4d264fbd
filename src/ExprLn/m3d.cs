/*
 * m3d stores a 3x3 matrix of doubles as nine public fields, row-major, so eRC is row R, column C.
 * Every constructor routes through a Set overload. The operators always return a new m3d, and the
 * Add/Sub/Mul/Div methods only forward to them. The methods ending in Q, plus MulLeft, MulRight
 * and MulTo, instead overwrite this matrix or the points passed in. Transforming a p2d and the HM
 * methods (DeterminantHM, InvertHM, ToArrayHM) use only the top two rows, treating the matrix as
 * 2D affine with a 0 0 1 bottom row.
 */
namespace ExprLn {
  public class m3d {                                      // public fields for speed
    /// <summary>
    /// Because the fields are public and mutable, any holder of a reference can change the matrix,
    /// and every Q method alters it for all holders.
    /// </summary>
    public double e00, e01, e02,                          // 3x3 matrix, third
                  e10, e11, e12,                          // row might be used
                  e20, e21, e22;                          // for storing perspective
    /// <summary>
    /// Starts as the identity, not zero, so One() and new m3d() give the same result.
    /// </summary>
    public m3d()                                          // default constructor
      { SetOne(); }
    public m3d(double s00, double s01, double s02,        // explicitly defined
               double s10, double s11, double s12,        // constructors
               double s20, double s21, double s22)
      { Set(s00, s01, s02, s10, s11, s12, s20, s21, s22); }
    /// <summary>
    /// Accepts a 6-element array, which fills the top two rows and sets the bottom row to 0 0 1, or
    /// a 9-element row-major array, the layout ToArray produces.
    /// </summary>
    public m3d(double[] s) { Set(s); }
    public m3d(double[,] s) { Set(s); }
    public m3d(double[][] s) { Set(s); }
    public m3d(m3d s) { Set(s); }
    /// <summary>
    /// Set(m2d) zeroes the whole third row and column, e22 included, so the result has determinant
    /// 0; the overload below gives an affine 0 0 1 bottom row.
    /// </summary>
    public m3d(m2d s) { Set(s); }
    public m3d(m2d s, p2d p) { Set(s, p); }
    public m3d(double val) { Set(val); }
    /// <summary>
    /// Each call builds a fresh instance, so callers may mutate the result with Q methods without
    /// touching shared state.
    /// </summary>
    public static m3d Zero() { return new m3d(0); }       // static constructor
    //                                                    // of zero matrix
    public static m3d One() { return new m3d(); }         // static constructor
    //                                                    // of I matrix      
    public static m3d operator +(m3d s) {                 // unary plus
      // Returns a copy rather than the same instance, so mutating the result leaves s unchanged.
      return new m3d(s);
    }
    public static m3d operator -(m3d s) {                 // unary minus
      return new m3d(-s.e00, -s.e01, -s.e02,
                     -s.e10, -s.e11, -s.e12,
                     -s.e20, -s.e21, -s.e22);
    }
    /// <summary>
    /// k is added to all nine entries, bottom row included, so an affine matrix with bottom row 0 0
    /// 1 ends up with k k 1+k there.
    /// </summary>
    public static m3d operator +(m3d s, double k) {       // scalar sum
      return new m3d(s.e00 + k, s.e01 + k, s.e02 + k,
                     s.e10 + k, s.e11 + k, s.e12 + k,
                     s.e20 + k, s.e21 + k, s.e22 + k);
    }
    public static m3d operator +(double k, m3d s) {       // scalar sum
      return new m3d(s.e00 + k, s.e01 + k, s.e02 + k,
                     s.e10 + k, s.e11 + k, s.e12 + k,
                     s.e20 + k, s.e21 + k, s.e22 + k);
    }
    /// <summary>
    /// Element-wise sum; no entries are special-cased.
    /// </summary>
    public static m3d operator +(m3d s1, m3d s2) {        // sum of two matrixs
      return new m3d(s1.e00 + s2.e00, s1.e01 + s2.e01, s1.e02 + s2.e02,
                     s1.e10 + s2.e10, s1.e11 + s2.e11, s1.e12 + s2.e12,
                     s1.e20 + s2.e20, s1.e21 + s2.e21, s1.e22 + s2.e22);
    }
    public static m3d operator -(m3d s, double k) {       // scalar subtraction
      return new m3d(s.e00 - k, s.e01 - k, s.e02 - k,
                     s.e10 - k, s.e11 - k, s.e12 - k,
                     s.e20 - k, s.e21 - k, s.e22 - k);
    }
    public static m3d operator -(m3d s1, m3d s2) {        // subtraction of two
      return new m3d(s1.e00 - s2.e00, s1.e01 - s2.e01, s1.e02 - s2.e02,
                     s1.e10 - s2.e10, s1.e11 - s2.e11, s1.e12 - s2.e12,
                     s1.e20 - s2.e20, s1.e21 - s2.e21, s1.e22 - s2.e22);
    }                                                     // matrixs
    public static m3d operator *(m3d s, double k) {       // scalar multiplication
      return new m3d(s.e00 * k, s.e01 * k, s.e02 * k,
                     s.e10 * k, s.e11 * k, s.e12 * k,
                     s.e20 * k, s.e21 * k, s.e22 * k);
    }
    public static m3d operator *(double k, m3d s) {       // scalar multiplication
      return new m3d(s.e00 * k, s.e01 * k, s.e02 * k,
                     s.e10 * k, s.e11 * k, s.e12 * k,
                     s.e20 * k, s.e21 * k, s.e22 * k);
    }
    /// <summary>
    /// Standard row-by-column product. For a point p, (s1 * s2) * p applies s2 first and s1 second,
    /// so with translation T and rotation R, R * T translates before rotating.
    /// </summary>
    public static m3d operator *(m3d s1, m3d s2) {        // multiplication
      return new m3d(s1.e00 * s2.e00 + s1.e01 * s2.e10 + s1.e02 * s2.e20,
                     s1.e00 * s2.e01 + s1.e01 * s2.e11 + s1.e02 * s2.e21,
                     s1.e00 * s2.e02 + s1.e01 * s2.e12 + s1.e02 * s2.e22,
                     s1.e10 * s2.e00 + s1.e11 * s2.e10 + s1.e12 * s2.e20,
                     s1.e10 * s2.e01 + s1.e11 * s2.e11 + s1.e12 * s2.e21,
                     s1.e10 * s2.e02 + s1.e11 * s2.e12 + s1.e12 * s2.e22,
                     s1.e20 * s2.e00 + s1.e21 * s2.e10 + s1.e22 * s2.e20,
                     s1.e20 * s2.e01 + s1.e21 * s2.e11 + s1.e22 * s2.e21,
                     s1.e20 * s2.e02 + s1.e21 * s2.e12 + s1.e22 * s2.e22);
    }
    /// <summary>
    /// Plain 3x3 times column vector: there is no translation term and no division by a third
    /// coordinate.
    /// </summary>
    public static p3d operator *(m3d s1, p3d s2) {        // multiplication
      return new p3d(s1.e00 * s2.x + s1.e01 * s2.y + s1.e02 * s2.z,
                     s1.e10 * s2.x + s1.e11 * s2.y + s1.e12 * s2.z,
                     s1.e20 * s2.x + s1.e21 * s2.y + s1.e22 * s2.z);
    }
    /// <summary>
    /// Treats the point as (x, y, 1): the top-left 2x2 block times (x, y) plus the third column,
    /// with the third row ignored and no perspective divide. With identity 2x2, e02 = 5 and e12 =
    /// -2, the point (1, 1) maps to (6, -1).
    /// </summary>
    public static p2d operator *(m3d s1, p2d s2) {        // multiplication
      return new p2d(s1.e00 * s2.x + s1.e01 * s2.y + s1.e02,
                     s1.e10 * s2.x + s1.e11 * s2.y + s1.e12);
    }
    //                                                    // multiplication
    public static p3d[] operator *(m3d s1, p3d[] s2) {    // of p3d[] array
      // The result is a new array and the input points are not modified; compare MulTo(p3d[]),
      // which writes back in place.
      p3d[] a = new p3d[s2.Length];
      for (int i = 0; i < s2.Length; i++)
        a[i] = s1 * s2[i];
      return a;
    }
    //                                                    // multiplication
    public static p2d[] operator *(m3d s1, p2d[] s2) {    // of p2d[] array
      p2d[] a = new p2d[s2.Length];
      for (int i = 0; i < s2.Length; i++)
        a[i] = s1 * s2[i];
      return a;
    }
    /// <summary>
    /// Division by k = 0 follows IEEE double rules and yields infinities or NaN rather than an
    /// exception.
    /// </summary>
    public static m3d operator /(m3d s, double k) {       // scalar dividing
      return new m3d(s.e00 / k, s.e01 / k, s.e02 / k,
                     s.e10 / k, s.e11 / k, s.e12 / k,
                     s.e20 / k, s.e21 / k, s.e22 / k);
    }
    /// <summary>
    /// Rows and columns run 0..2; any other index reads 0.0 instead of throwing.
    /// </summary>
    public double this[int row, int col] {                // indexer (0..2)
      get { switch (row) {                                // double value
              case 0: switch (col) {
                        case 0: return e00;
                        case 1: return e01;
                        case 2: return e02;
                        default: return 0.0; }
              case 1: switch (col) {
                        case 0: return e10;
                        case 1: return e11;
                        case 2: return e12;
                        default: return 0.0; }
              case 2: switch (col) {
                        case 0: return e20;
                        case 1: return e21;
                        case 2: return e22;
                        default: return 0.0; }
              default: return 0.0; }
            }
      // Writes to an out-of-range row or column fall through every switch and are silently
      // dropped.
      set { switch (row) {
                     case 0: switch (col) {
                               case 0: e00 = value; break;
                               case 1: e01 = value; break;
                               case 2: e02 = value; break; }
                             break;
                     case 1: switch (col) {
                               case 0: e10 = value; break;
                               case 1: e11 = value; break;
                               case 2: e12 = value; break; }
                             break;
                     case 2: switch (col) {
                               case 0: e20 = value; break;
                               case 1: e21 = value; break;
                               case 2: e22 = value; break; }
                             break; } }
    }
    //                            end of operators, begin of member methods
    public m3d Negate() {
      return -this; }
    public m3d Add(double k) {                            // sum with scalar
      return this + k; }
    public m3d Add(m3d p) {                               // sum with matrix
      return this + p; }
    public m3d Sub(double k) {                            // subtraction of scalar
      return this - k; }
    public m3d Sub(m3d p) {                               // subtraction of matrix
      return this - p; }
    public m3d Mul(double k) {                            // scalar multiplication
      return this * k; }
    public m3d Mul(m3d s) {                               // multiplication
      return this * s; }
    public p3d Mul(p3d p) {                               // transform p3d
      return this * p; }
    public p2d Mul(p2d p) {                               // transform p2d
      return this * p; }
    public p3d[] Mul(p3d[] p) {                           // transform p3d[]
      return this * p; }
    public p2d[] Mul(p2d[] p) {                           // transform p2d[]
      return this * p; }
    public m3d Div(double k) {                            // scalar division
      return this / k; }
    /// <summary>
    /// Cofactor expansion along the first row. For diag(2, 4, 1) it gives 2 * (4 * 1 - 0) = 8.
    /// </summary>
    public double Determinant() {                         // determinant
      return e00 * (e11 * e22 - e12 * e21) -
             e01 * (e10 * e22 - e12 * e20) +
             e02 * (e10 * e21 - e11 * e20);
    }
    /// <summary>
    /// Adjugate divided by the determinant, with no check for det = 0, so a singular matrix gives
    /// infinite or NaN entries. For diag(2, 4, 1), det = 8 and e00 = (4 * 1 - 0) / 8 = 0.5, giving
    /// diag(0.5, 0.25, 1).
    /// </summary>
    public m3d Invert() {                                 // normal inversion
      double det = Determinant();
      return new m3d((e11 * e22 - e12 * e21) / det,
                     (e02 * e21 - e01 * e22) / det,
                     (e01 * e12 - e02 * e11) / det,
                     (e12 * e20 - e10 * e22) / det,
                     (e00 * e22 - e02 * e20) / det,
                     (e02 * e10 - e00 * e12) / det,
                     (e10 * e21 - e11 * e20) / det,
                     (e01 * e20 - e00 * e21) / det,
                     (e00 * e11 - e01 * e10) / det);
    }
    /// <summary>
    /// Determinant of the top-left 2x2 block only; the third row and column play no part.
    /// </summary>
    public double DeterminantHM() {                       // determinant of HM part
      return e00 * e11 - e01 * e10;
    }
    /// <summary>
    /// Inverts [A t; 0 0 1] as A⁻¹ with translation -A⁻¹t, and writes 0 0 1 as the bottom row
    /// whatever the stored third row is. With A the identity and t = (5, -2), det = 1 and the new
    /// translation is (-5, 2).
    /// </summary>
    public m3d InvertHM() {                               // inversion of HM part
      double det = DeterminantHM();
      return new m3d(e11 / det,
                     -e01 / det,
                     (e01 * e12 - e02 * e11) / det,
                     -e10 / det,
                     e00 / det,
                     (e02 * e10 - e00 * e12) / det,
                     0, 0, 1);
    }
    public void Set(double s00, double s01, double s02,   // row-by-row filling
                    double s10, double s11, double s12,   // with parameters 
                    double s20, double s21, double s22) {
      e00 = s00; e01 = s01; e02 = s02;
      e10 = s10; e11 = s11; e12 = s12;
      e20 = s20; e21 = s21; e22 = s22;
    }
    /// <summary>
    /// Six elements are read as the top two rows with an implied 0 0 1 bottom row, which matches
    /// ToArrayHM; longer arrays also supply the third row from indices 6 to 8.
    /// </summary>
    public void Set(double[] e) {                         // direct filling
      e00 = e[0]; e01 = e[1]; e02 = e[2];
      e10 = e[3]; e11 = e[4]; e12 = e[5];
      if (e.Length > 6) {
        e20 = e[6]; e21 = e[7]; e22 = e[8];
      } else {e20 = e21 = 0; e22 = 1;}
    }
    /// <summary>
    /// Row index first, then column, mirroring ToMatrix; the array must be at least 3x3.
    /// </summary>
    public void Set(double[,] e) {                        // filling by rows
      e00 = e[0,0]; e01 = e[0,1]; e02 = e[0,2];
      e10 = e[1,0]; e11 = e[1,1]; e12 = e[1,2];
      e20 = e[2,0]; e21 = e[2,1]; e22 = e[2,2];
    }
    /// <summary>
    /// Each inner array is one row and must hold at least three values.
    /// </summary>
    public void Set(double[][] e) {                       // filling by rows
      e00 = e[0][0]; e01 = e[0][1]; e02 = e[0][2];        // from jagged array
      e10 = e[1][0]; e11 = e[1][1]; e12 = e[1][2];    
      e20 = e[2][0]; e21 = e[2][1]; e22 = e[2][2];    
    }
    public void Set(m3d s) {                              // copying from other
      e00 = s.e00; e01 = s.e01; e02 = s.e02;
      e10 = s.e10; e11 = s.e11; e12 = s.e12;
      e20 = s.e20; e21 = s.e21; e22 = s.e22;
    }
    /// <summary>
    /// The third row is set to 0 0 0, not 0 0 1, so the result is not an affine identity extension.
    /// </summary>
    public void Set(m2d s) {                             // copying from m2d
      e00 = s.e00; e01 = s.e01; e02 = 0;
      e10 = s.e10; e11 = s.e11; e12 = 0;
      e20 = e21 = e22 = 0;
    }
    /// <summary>
    /// The 2x2 block becomes the linear part and p becomes the third column, giving an affine
    /// matrix that the p2d multiply applies as A * point + p.
    /// </summary>
    public void Set(m2d s, p2d p) {                      // HM from m2d rotaion
      e00 = s.e00; e01 = s.e01; e02 = p.x;               // and p2d translation
      e10 = s.e10; e11 = s.e11; e12 = p.y;
      e20 = e21 = 0; e22 = 1;
    }
    /// <summary>
    /// Every entry, diagonal included, receives val; Set(0) is the zero matrix.
    /// </summary>
    public void Set(double val) {                         // filling by val
      e00 = e01 = e02 = e10= e11 = e12 = e20 = e21 = e22 = val;
    }
    public void SetOne() {                                // filling with one I matrix
      // Zeroing first clears any old off-diagonal values before the diagonal is set to 1.
      Set(0); e00 = e11 = e22 = 1;
    } 
    public void SetZero() {                               // filling with zero matrix
      Set(0);
    }
    //                               end of member methods, begin of quick methods
    public void NegateQ() {                               // self unary minus
      e00 = -e00; e01 = -e01; e02 = -e02;
      e10 = -e10; e11 = -e11; e12 = -e12;
      e20 = -e20; e21 = -e21; e22 = -e22;
    }
    public void AddQ(double k) {                          // self scalar sum
      e00 += k; e01 += k; e02 += k;
      e10 += k; e11 += k; e12 += k;
      e20 += k; e21 += k; e22 += k;
    }
    public void AddQ(m3d s) {                             // self matrix sum
      e00 += s.e00; e01 += s.e01; e02 += s.e02;
      e10 += s.e10; e11 += s.e11; e12 += s.e12;
      e20 += s.e20; e21 += s.e21; e22 += s.e22;
    }
    public void SubQ(double k) {                          // self scalar subtraction
      e00 -= k; e01 -= k; e02 -= k;
      e10 -= k; e11 -= k; e12 -= k;
      e20 -= k; e21 -= k; e22 -= k;
    }
    public void SubQ(m3d s) {                             // self matrix subtraction
      e00 -= s.e00; e01 -= s.e01; e02 -= s.e02;
      e10 -= s.e10; e11 -= s.e11; e12 -= s.e12;
      e20 -= s.e20; e21 -= s.e21; e22 -= s.e22;
    }
    public void MulQ(double k) {                          // self scalar multiplication
      e00 *= k; e01 *= k; e02 *= k;
      e10 *= k; e11 *= k; e12 *= k;
      e20 *= k; e21 *= k; e22 *= k;
    }
    /// <summary>
    /// s * this is fully computed into a new matrix before Set copies it back, so M.MulLeft(M)
    /// correctly leaves M squared.
    /// </summary>
    public void MulLeft(m3d s) {                          // self multiplication
      Set(s * this);                                      // put product in self
    }                                                     // self left multiply by s
    public void MulRight(m3d s) {                         // self multiplication
      // Right-multiplies, so under this matrix a point gets s applied before the old transform.
      Set(this * s);                                      // put product in self
    }                                                     // self right multiply by s
    public void MulTo(p3d s) {                            // self matrix-point multiply
      // The product is computed first and then handed to the point's own Set, so s is updated
      // through that method rather than replaced.
      s.Set(this * s);                                    // put new value in s
    }                                                     // self multiply to s
    public void MulTo(p2d s) {                            // self matrix-point multiply
      s.Set(this * s);                                    // put new value in s
    }                                                     // self multiply to s
    public void MulTo(p3d[] s) {                          // self matrix-p3d[] multiply
      // Each element is transformed and written back through its own Set; the array keeps the same
      // element references.
      foreach (p3d p in s)
        p.Set(this * p);                                  // put new value in s
    }
    public void MulTo(p2d[] s) {                          // self matrix-p2d[] multiply
      foreach (p2d p in s)
        p.Set(this * p);                                  // put new value in s
    }
    public void DivQ(double k) {                          // self scalar dividing
      // Same IEEE behaviour as the / operator: k = 0 gives infinities or NaN.
      e00 /= k; e01 /= k; e02 /= k;
      e10 /= k; e11 /= k; e12 /= k;
      e20 /= k; e21 /= k; e22 /= k;
    }
    //                            end of quick methods, begin of conversions
    public double[] ToArray() {                           // array from matrix
      // Row-major order, exactly what Set(double[]) and the double[] constructor read back.
      double[] a = new double[9];
      a[0] = e00; a[1] = e01; a[2] = e02;
      a[3] = e10; a[4] = e11; a[5] = e12;
      a[6] = e20; a[7] = e21; a[8] = e22;
      return a;
    }
    public double[] ToArrayHM() {                         // array from HM matrix
      // Only the top two rows are stored; passing this array to Set(double[]) restores them with a
      // 0 0 1 bottom row.
      double[] a = new double[6];
      a[0] = e00; a[1] = e01; a[2] = e02;                 // without perspective part
      a[3] = e10; a[4] = e11; a[5] = e12;
      return a;
    }
    public double[,] ToMatrix() {                         // fill by rows
      // Indexed [row, column], the layout Set(double[,]) expects, so the two round-trip.
      double[,] a = new double[3, 3];
      a[0, 0] = e00; a[0, 1] = e01; a[0, 2] = e02;
      a[1, 0] = e10; a[1, 1] = e11; a[1, 2] = e12;
      a[2, 0] = e20; a[2, 1] = e21; a[2, 2] = e22;
      return a;
    }
  }
}
