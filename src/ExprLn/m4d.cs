using System;

namespace ExprLn {
/// <summary>
/// A 4x4 matrix of doubles stored as sixteen public fields, where eRC is row R, column C. Operators
/// and the plain-named methods always return a new matrix; methods ending in Q, MulLeft, MulRight,
/// MulTo and Set change their target in place. Vectors are column vectors multiplied on the right,
/// so the translation lives in e03, e13, e23.
/// </summary>
public class m4d {
    public System.Double e00, e01, e02, e03;
    public System.Double e10, e11, e12, e13;
    public System.Double e20, e21, e22, e23;
    public System.Double e30, e31, e32, e33;

    /// <summary>
    /// The default constructor gives the identity rather than all zeros, so new m4d() equals One().
    /// </summary>
    public m4d()
    {
        SetOne();
    }//m4d

   /**
       * Constructs and initializes a m4d from the specified sixteen doubles.
       * @param s00 the [0][0] element
       * @param s01 the [0][1] element
       * @param s02 the [0][2] element
       * @param s03 the [0][3] element
       * @param s10 the [1][0] element
       * @param s11 the [1][1] element
       * @param s12 the [1][2] element
       * @param s13 the [1][3] element
       * @param s20 the [2][0] element
       * @param s21 the [2][1] element
       * @param s22 the [2][2] element
       * @param s23 the [2][3] element
       * @param s30 the [3][0] element
       * @param s31 the [3][1] element
       * @param s32 the [3][2] element
       * @param s33 the [3][3] element 
       * */
    public m4d(System.Double s00, System.Double s01, System.Double s02, System.Double s03,
            System.Double s10, System.Double s11, System.Double s12, System.Double s13,
             System.Double s20, System.Double s21, System.Double s22, System.Double s23,
              System.Double s30, System.Double s31, System.Double s32, System.Double s33)
    {
		e00 = s00; e01 = s01; e02 = s02; e03 = s03;
		e10 = s10; e11 = s11; e12 = s12; e13 = s13;
		e20 = s20; e21 = s21; e22 = s22; e23 = s23;
		e30 = s30; e31 = s31; e32 = s32; e33 = s33;
    }//m4d

    /**
       * Constructs a new m4d, initialized with the the specified values
       * @param s array of length 12 or 16
       * */
    public m4d(System.Double[] s)
    {
        // Takes 12 or 16 values in row-major order; with 12 the last row becomes 0, 0, 0, 1 (see
        // Set(double[])).
        Set(s);
    }//m4d

    /**
       * Constructs a new m4d, initialized to the specified matrix values
       * @param s array of dimension 4x4
       * */
    public m4d(System.Double[,] s)
    {
        Set(s);
    }//m4d

    /**
       * Constructs a new m4d, initialized to the specified matrix values
       * @param s jagged array of dimension 4x4
       * */
    public m4d(System.Double[][] s)
    {
        Set(s);
    }//m4d

    /**
       * Constructs a new m4d object from the values of the given object. 
       * This constructor makes a copy of the given object, so any changes 
       * to given object will not affect the state of the new object.
       * @param s
       * */
    public m4d(m4d s)
    {
        // Copies the sixteen fields, so later changes to s do not reach the new matrix.
        Set(s);
    }//m4d

    /**
       * Constructs a matrix with every element set to val
       * */
    public m4d(System.Double val) 
    {
        // Every element is set to val, the diagonal included; new m4d(1.0) is all ones, not the
        // identity.
        Set(val);
    }//m4d

    /**
       * Constructs a new m4d, initialized with the the specified m3d
       * values
       * */
    public m4d(m3d s)
    {
        // The m3d fills the upper-left 3x3 block; there is no translation and the last row is 0,
        // 0, 0, 1.
        Set(s);
    }//m4d

    /**
       * Constructs a new m4d, initialized with the the specified m3d and p3d
       * values
       * */
    public m4d(m3d s, p3d p)
    {
        // p becomes the translation column e03, e13, e23 beside the 3x3 block of s.
        Set(s, p);
    }//m4d

    //instance methods are not static, also called member functions
    //variables without the keyword static are instance variables


    /**
       * Make a m4d with 0.0 in all fields
       * */
    public static m4d Zero()
    {
        return new m4d(0.0);
    }

    /**
       * Make a m4d with 1.0 in diagonal fields, otherwise 0.0
       * */
    public static m4d One()
    {
        return new m4d();
    }//





    //****************** comibinations with single operands   *******************************
    public static m4d operator + (m4d s)
    {
        // Unary plus returns a copy, never the same instance.
        return new m4d(s);
    }

    /**
        * Unary operator minus
        * */
    public static m4d operator -(m4d s)
    {
        return new m4d(-s.e00, -s.e01, -s.e02, -s.e03,
                    -s.e10, -s.e11, -s.e12, -s.e13,
                    -s.e20, -s.e21, -s.e22, -s.e23,
                    -s.e30, -s.e31, -s.e32, -s.e33);
    }//

    //************************  + operator *************************************

    /**
       * Add a number
       * */
    public static m4d operator + (m4d s, System.Double k)
    {
        // The scalar is added to all sixteen elements, the diagonal included, so this is not M +
        // k*I.
        return new m4d(s.e00 + k, s.e01 + k, s.e02 + k, s.e03 + k,
                    s.e10 + k, s.e11 + k, s.e12 + k, s.e13 + k,
                    s.e20 + k, s.e21 + k, s.e22 + k, s.e23 + k,
                    s.e30 + k, s.e31 + k, s.e32 + k, s.e33 + k);
    }//operator +

    /**
       * Add a number
       * */
    public static m4d operator + (System.Double k, m4d s)
    {
        return new m4d(s.e00 + k, s.e01 + k, s.e02 + k, s.e03 + k,
                    s.e10 + k, s.e11 + k, s.e12 + k, s.e13 + k,
                    s.e20 + k, s.e21 + k, s.e22 + k, s.e23 + k,
                    s.e30 + k, s.e31 + k, s.e32 + k, s.e33 + k);
    }//operator + 


    /**
       * Add two matrices
       * */
    public static m4d operator + (m4d s1, m4d s2)
    {
        return new m4d(s1.e00 + s2.e00, s1.e01 + s2.e01, s1.e02 + s2.e02, s1.e03 + s2.e03,
                    s1.e10 + s2.e10, s1.e11 + s2.e11, s1.e12 + s2.e12, s1.e13 + s2.e13,
                    s1.e20 + s2.e20, s1.e21 + s2.e21, s1.e22 + s2.e22, s1.e23 + s2.e23,
                    s1.e30 + s2.e30, s1.e31 + s2.e31, s1.e32 + s2.e32, s1.e33 + s2.e33);
    }//


    //*************************** - operator **********************************

    /**
       * Subtract a number
       * */
    public static m4d operator - (m4d s, System.Double k)
    {
        return new m4d(s.e00 - k, s.e01 - k, s.e02 - k, s.e03 - k,
                    s.e10 - k, s.e11 - k, s.e12 - k, s.e13 - k,
                    s.e20 - k, s.e21 - k, s.e22 - k, s.e23 - k,
                    s.e30 - k, s.e31 - k, s.e32 - k, s.e33 - k);
    }//operator -

    /**
       * Subtract a matrix from a number
       * */
    public static m4d operator - (System.Double k, m4d s)
    {
        // Order matters here: every element becomes k - e, which is the negation of s - k.
        return new m4d(k - s.e00, k - s.e01, k - s.e02, k-s.e03,
                        k - s.e10, k - s.e11, k - s.e12, k - s.e13,
                        k - s.e20, k - s.e21, k - s.e22, k - s.e23,
                        k - s.e30, k - s.e31, k - s.e32, k - s.e33);
    }//operator - 


    /**
       * Subtract two matrices
       * */
    public static m4d operator - (m4d s1, m4d s2)
    {
        return new m4d(s1.e00 - s2.e00, s1.e01 - s2.e01, s1.e02 - s2.e02, s1.e03 - s2.e03,
                    s1.e10 - s2.e10, s1.e11 - s2.e11, s1.e12 - s2.e12, s1.e13 - s2.e13,
                    s1.e20 - s2.e20, s1.e21 - s2.e21, s1.e22 - s2.e22, s1.e23 - s2.e23,
                    s1.e30 - s2.e30, s1.e31 - s2.e31, s1.e32 - s2.e32, s1.e33 - s2.e33);
    }//

    //***************************************** * operator  *******************************************

    /**
        * Multiply by a number
        * */
    public static m4d operator * (m4d s, System.Double k)
    {
        return new m4d(s.e00 * k, s.e01 * k, s.e02 * k, s.e03 * k,
                        s.e10 * k, s.e11 * k, s.e12 * k, s.e13 * k,
                        s.e20 * k, s.e21 * k, s.e22 * k, s.e23 * k,
                        s.e30 * k, s.e31 * k, s.e32 * k, s.e33 * k);
    }//operator *


    /**
        * Multiply by a number
        * */
    public static m4d operator * (System.Double k, m4d s)
    {
        return new m4d(s.e00 * k, s.e01 * k, s.e02 * k, s.e03 * k,
                        s.e10 * k, s.e11 * k, s.e12 * k, s.e13 * k,
                        s.e20 * k, s.e21 * k, s.e22 * k, s.e23 * k,
                        s.e30 * k, s.e31 * k, s.e32 * k, s.e33 * k);
    }//operator * 


    /**
        * Matrix multiplication
        * */
    public static m4d operator * (m4d s1, m4d s2)
    {
        // Row-by-column product: element [r,c] is the sum over i of s1[r,i]*s2[i,c]. It does not
        // commute, so s1*s2 applies s2 to a vector first, then s1.
        return new m4d(s1.e00 * s2.e00 + s1.e01 * s2.e10 + s1.e02 * s2.e20 + s1.e03 * s2.e30, s1.e00 * s2.e01 + s1.e01 * s2.e11 + s1.e02 * s2.e21 + s1.e03 * s2.e31, s1.e00 * s2.e02 + s1.e01 * s2.e12 + s1.e02 * s2.e22 + s1.e03 * s2.e32, s1.e00 * s2.e03 + s1.e01 * s2.e13 + s1.e02 * s2.e23 + s1.e03 * s2.e33,
                        s1.e10 * s2.e00 + s1.e11 * s2.e10 + s1.e12 * s2.e20 + s1.e13 * s2.e30, s1.e10 * s2.e01 + s1.e11 * s2.e11 + s1.e12 * s2.e21 + s1.e13 * s2.e31, s1.e10 * s2.e02 + s1.e11 * s2.e12 + s1.e12 * s2.e22 + s1.e13 * s2.e32, s1.e10 * s2.e03 + s1.e11 * s2.e13 + s1.e12 * s2.e23 + s1.e13 * s2.e33,
                        s1.e20 * s2.e00 + s1.e21 * s2.e10 + s1.e22 * s2.e20 + s1.e23 * s2.e30, s1.e20 * s2.e01 + s1.e21 * s2.e11 + s1.e22 * s2.e21 + s1.e23 * s2.e31, s1.e20 * s2.e02 + s1.e21 * s2.e12 + s1.e22 * s2.e22 + s1.e23 * s2.e32, s1.e20 * s2.e03 + s1.e21 * s2.e13 + s1.e22 * s2.e23 + s1.e23 * s2.e33,
                        s1.e30 * s2.e00 + s1.e31 * s2.e10 + s1.e32 * s2.e20 + s1.e33 * s2.e30, s1.e30 * s2.e01 + s1.e31 * s2.e11 + s1.e32 * s2.e21 + s1.e33 * s2.e31, s1.e30 * s2.e02 + s1.e31 * s2.e12 + s1.e32 * s2.e22 + s1.e33 * s2.e32, s1.e30 * s2.e03 + s1.e31 * s2.e13 + s1.e32 * s2.e23 + s1.e33 * s2.e33);
    }//


    /**
       * Returns a new p4d vector which is the result of the matrix-vector multiplication
       * */
    public static p4d operator * (m4d s1, p4d s2)
    {
        // All four components take part, including w; nothing is divided by w afterwards.
        return new p4d(s1.e00 * s2.x + s1.e01 * s2.y + s1.e02 * s2.z + s1.e03 * s2.w, s1.e10 * s2.x + s1.e11 * s2.y + s1.e12 * s2.z + s1.e13 * s2.w, s1.e20 * s2.x + s1.e21 * s2.y + s1.e22 * s2.z + s1.e23 * s2.w, s1.e30 * s2.x + s1.e31 * s2.y + s1.e32 * s2.z + s1.e33 * s2.w);
    }//operator * (p4d )


    /**
       * Returns a new p3d vector which is the result of the matrix-vector multiplication
       * */
    public static p3d operator * (m4d s1, p3d s2)
    {
        // p3d is treated as a point with w = 1, so the translation column is added, and the bottom
        // row is ignored. Nothing is divided by the projective w either, so only affine matrices
        // give correct points. Example: with e03 = 5 and the identity elsewhere, (1,2,3) maps to
        // (6,2,3).
        return new p3d(s1.e00 * s2.x + s1.e01 * s2.y + s1.e02 * s2.z + s1.e03, s1.e10 * s2.x + s1.e11 * s2.y + s1.e12 * s2.z + s1.e13, s1.e20 * s2.x + s1.e21 * s2.y + s1.e22 * s2.z + s1.e23);
    }//operator * (p3d )

    /**
       * Multiply an array of p4d vectors
       * */
    public static p4d[] operator * (m4d s1, p4d[] s2)
    {
        // Writes into a new array and leaves s2 untouched. An empty array gives an empty result.
        p4d[] ret = new p4d[s2.Length];
        for(Int32 i=0; i<s2.Length; ++i)
        {
            ret[i] = s1 * s2[i];
        }
        return ret;
    }

    /**
       * Multiply an array of p3d vectors
       * */
    public static p3d[] operator * (m4d s1, p3d[] s2)
    {
        // Same as the p4d version, with each point transformed as a point with w = 1.
        p3d[] ret = new p3d[s2.Length];
        for(Int32 i=0; i<s2.Length; ++i)
        {
            ret[i] = s1 * s2[i];
        }
        return ret;
    }//operator * (p3d[])


    //********************************* / operator  *************************************************
    /**
       * Divide by a number
       * */
    public static m4d operator / (m4d s, System.Double k)
    {
        // k = 0 follows IEEE double rules: nonzero elements become Infinity and zero elements
        // become NaN, with no exception thrown.
        return new m4d(s.e00 / k, s.e01 / k, s.e02 / k, s.e03 / k,
                        s.e10 / k, s.e11 / k, s.e12 / k, s.e13 / k,
                        s.e20 / k, s.e21 / k, s.e22 / k, s.e23 / k,
                        s.e30 / k, s.e31 / k, s.e32 / k, s.e33 / k);
    }//operator /


    /**
       * Divide a number by each element
       * */
    public static m4d operator / (System.Double k, m4d s)
    {
        // Applies per element, not as a matrix inverse: element [r,c] becomes k / e[r,c]. A zero
        // element gives Infinity, or NaN when k is also zero.
        return new m4d(k / s.e00, k / s.e01, k / s.e02, k / s.e03,
                        k / s.e10, k / s.e11, k / s.e12, k / s.e13,
                        k / s.e20, k / s.e21, k / s.e22, k / s.e23,
                        k / s.e30, k / s.e31, k / s.e32, k / s.e33);
    }//operator /


    //********************************************************
	// Property
	//********************************************************
    /**
     * Gets or sets the element at the given row and column.
     * Indices outside 0..3 read as 0.0 and are ignored on write.
     * 
     * @param row index
     * @param col index
     * @return value at given postion
     */
    public System.Double this[Int32 row, Int32 col]
    {
        get
        {
            // Rows and columns outside 0..3 fall out of the switch, so a read returns 0.0 and a
            // write is dropped without an error.
            switch(row) 
            {
                case 0:
                    switch(col) 
                    {
                        case 0: return e00;
                        case 1: return e01;
                        case 2: return e02;
                        case 3: return e03;
                    }
                    break;
                case 1:
                    switch(col) 
                    {
                        case 0: return e10;
                        case 1: return e11;
                        case 2: return e12;
                        case 3: return e13;
                    }
                    break;
                case 2:
                    switch(col) 
                    {
                        case 0: return e20;
                        case 1: return e21;
                        case 2: return e22;
                        case 3: return e23;
                    }
                    break;
                case 3:
                    switch(col) 
                    {
                        case 0: return e30;
                        case 1: return e31;
                        case 2: return e32;
                        case 3: return e33;
                    }
                    break;
            }
            return 0.0;
        }
        set
        {
            switch(row) 
            {
                case 0:
                    switch(col) 
                    {
                        case 0: e00 = value; break;
                        case 1: e01 = value; break;
                        case 2: e02 = value; break;
                        case 3: e03 = value; break;
                    }
                    break;
                case 1:
                    switch(col) 
                    {
                        case 0: e10 = value; break;
                        case 1: e11 = value; break;
                        case 2: e12 = value; break;
                        case 3: e13 = value; break;
                    }
                    break;
                case 2:
                    switch(col) 
                    {
                        case 0: e20 = value; break;
                        case 1: e21 = value; break;
                        case 2: e22 = value; break;
                        case 3: e23 = value; break;
                    }
                    break;
                case 3:
                    switch(col) 
                    {
                        case 0: e30 = value; break;
                        case 1: e31 = value; break;
                        case 2: e32 = value; break;
                        case 3: e33 = value; break;
                    }
                    break;
            }
        }
    }//double

    //********************************************************
	// Public Instance Methods
	//********************************************************

    /**
       * Returns a copy of this negated matrix
       * @return a new instance of this negated matrix
       * */
    public m4d Negate()
    {
        return new m4d(-e00, -e01, -e02, -e03,
                    -e10, -e11, -e12, -e13,
                    -e20, -e21, -e22, -e23,
                    -e30, -e31, -e32, -e33);
    }//Negate


    /**
       * Returns a copy of this matrix elements add a number k
       * @param k the number to add
       * @return the result
       * */
    public m4d Add(System.Double k)
    {
        return new m4d(e00 + k, e01 + k, e02 + k, e03 + k,
                e10 + k, e11 + k, e12 + k, e13 + k,
                e20 + k, e21 + k, e22 + k, e23 + k,
                e30 + k, e31 + k, e32 + k, e33 + k);
    }//


    /**
       * Adds this matrix elements and the matrix elements of the given matrix
       * @param p the matrix to add
       * @return the sum of the two matrices
       * */
    public m4d Add(m4d p)
    {
        return new m4d(e00 + p.e00, e01 + p.e01, e02 + p.e02, e03 + p.e03,
                e10 + p.e10, e11 + p.e11, e12 + p.e12, e13 + p.e13,
                e20 + p.e20, e21 + p.e21, e22 + p.e22, e23 + p.e23,
                e30 + p.e30, e31 + p.e31, e32 + p.e32, e33 + p.e33);
    }//Add


    /**
       * Subtracts a number from this matrix elements
       * @param k number to subtract
       * @return the result
       * */
    public m4d Sub(System.Double k)
    {
        return new m4d(e00 - k, e01 - k, e02 - k, e03 - k,
                e10 - k, e11 - k, e12 - k, e13 - k,
                e20 - k, e21 - k, e22 - k, e23 - k,
                e30 - k, e31 - k, e32 - k, e33 - k);
    }//Sub


    /**
       * Subtrac a matrix from this matrix
       * @param p the matrix to subtrac
       * @return the result
       * */
    public m4d Sub(m4d p)
    {
        return new m4d(e00 - p.e00, e01 - p.e01, e02 - p.e02, e03 - p.e03,
                e10 - p.e10, e11 - p.e11, e12 - p.e12, e13 - p.e13, 
                e20 - p.e20, e21 - p.e21, e22 - p.e22, e23 - p.e23,
                e30 - p.e30, e31 - p.e31, e32 - p.e32, e33 - p.e33);
    }//Sub


    /**
       * Multiply each element by number k
       * @param k the number
       * */
    public m4d Mul(System.Double k)
    {
        return new m4d(e00 * k, e01 * k, e02 * k, e03 * k,
                e10 * k, e11 * k, e12 * k, e13 * k,
                e20 * k, e21 * k, e22 * k, e23 * k,
                e30 * k, e31 * k, e32 * k, e33 * k);
    }//Mul
        
    /**
       * Multiply this matrix with another.<br>
       * <code>result = this * s</code> <br>
       * @param s other matrix
       * @return the result of the operation
       * */
    public m4d Mul(m4d s)
    {
        return new m4d(e00 * s.e00 + e01 * s.e10 + e02 * s.e20 + e03 * s.e30, e00 * s.e01 + e01 * s.e11 + e02 * s.e21 + e03 * s.e31, e00 * s.e02 + e01 * s.e12 + e02 * s.e22 + e03 * s.e32, e00 * s.e03 + e01 * s.e13 + e02 * s.e23 + e03 * s.e33,
                e10 * s.e00 + e11 * s.e10 + e12 * s.e20 + e13 * s.e30, e10 * s.e01 + e11 * s.e11 + e12 * s.e21 + e13 * s.e31, e10 * s.e02 + e11 * s.e12 + e12 * s.e22 + e13 * s.e32, e10 * s.e03 + e11 * s.e13 + e12 * s.e23 + e13 * s.e33,
                e20 * s.e00 + e21 * s.e10 + e22 * s.e20 + e23 * s.e30, e20 * s.e01 + e21 * s.e11 + e22 * s.e21 + e23 * s.e31, e20 * s.e02 + e21 * s.e12 + e22 * s.e22 + e23 * s.e32, e20 * s.e03 + e21 * s.e13 + e22 * s.e23 + e23 * s.e33,
                e30 * s.e00 + e31 * s.e10 + e32 * s.e20 + e33 * s.e30, e30 * s.e01 + e31 * s.e11 + e32 * s.e21 + e33 * s.e31, e30 * s.e02 + e31 * s.e12 + e32 * s.e22 + e33 * s.e32, e30 * s.e03 + e31 * s.e13 + e32 * s.e23 + e33 * s.e33);
    }//Mul


    /**
        * Multiply a vector with matrix.<br>
        * <code>result = M * p</code>
        * @param p the vector to multiply
        * @return a new vector with the result
        * */
    public p4d Mul(p4d p)
    {
        return this * p;
    }//Mul


    /**
        * Multiply a homogeneous vector with matrix.<br>
        * <code>result = M * p</code><br>
        * The vector p is treated as homogeneous vector. 
        * p.x <br>
        * p.y <br>
        * p.z <br>
        * p.w = 1 <br>
        * The result is <br>
        * p.x <br>
        * p.y <br>
        * p.z <br>
        * @param p the vector to multiply
        * @return a new vector with the result
        * */
    public p3d Mul(p3d p)
    {
        return this * p;
    }//Mul


    /**
       * Multiply an array of vectors with a matrix.<br>
       * <code>result_i = M * p_i,  i=0...n</code>
       * */
    public p4d[] Mul(p4d[] p)
    {
        return this * p;
    }//Mul


    /**
       * Multiply an array of vectors with a homogeneous matrix.<br>
       * <code>result_i = M * p_i,  i=0...n</code>
       * */
    public p3d[] Mul(p3d[] p)
    {
        return this * p;
    }//Mul


    /**
       * Divide each element by number k
       * @param k the number
       * */
    public m4d Div(System.Double k)
    {
        return this / k;
    }//Div


    /**
       * Computes the determinant of this matrix.
       * @return determinant of this matrix
       * */
    public System.Double Determinant()
    {
        // Cofactor expansion along the last row, built from 2x2 minors of the upper rows. The
        // first bracket, multiplied by e33, is the determinant of the upper-left 3x3 block, the
        // same as DeterminantHM.
        return ((e00 * e11 - e01 * e10) * e22 + (e02 * e10 - e00 * e12) * e21 + (e01 * e12 - e02 * e11) * e20) * e33 
                + ((e01 * e10 - e00 * e11) * e23 + (e00 * e13 - e03 * e10) * e21 + (e03 * e11 - e01 * e13) * e20) * e32
                + ((e00 * e12 - e02 * e10) * e23 + (e03 * e10 - e00 * e13) * e22 + (e02 * e13 - e03 * e12) * e20) * e31
                + ((e02 * e11 - e01 * e12) * e23 + (e01 * e13 - e03 * e11) * e22 + (e03 * e12 - e02 * e13) * e21) * e30;
    }//Determinant


    /**
       * Returns the inverse of this matrix as a new object.
       * */
    public m4d Invert()
    {
        // Nothing checks for det == 0. A singular matrix gives Infinity or NaN elements by IEEE
        // division, with no exception.
        System.Double det = Determinant();

        // Each element is a cofactor divided by det, so this is the adjugate over det. Example:
        // diag(2,2,2,2) has det 16 and gives diag(0.5,0.5,0.5,0.5).
        return new m4d(((e11 * e22 - e12 * e21) * e33 + (e13 * e21 - e11 * e23) * e32 + (e12 * e23 - e13 * e22) * e31) / det, -((e01 * e22 - e02 * e21) * e33 + (e03 * e21 - e01 * e23) * e32 + (e02 * e23 - e03 * e22) * e31) / det, ((e01 * e12 - e02 * e11) * e33 + (e03 * e11 - e01 * e13) * e32 + (e02 * e13 - e03 * e12) * e31) / det, -((e01 * e12 - e02 * e11) * e23 + (e03 * e11 - e01 * e13) * e22 + (e02 * e13 - e03 * e12) * e21) / det, -((e10 * e22 - e12 * e20) * e33 + (e13 * e20 - e10 * e23) * e32 + (e12 * e23 - e13 * e22) * e30) / det, ((e00 * e22 - e02 * e20) * e33 + (e03 * e20 - e00 * e23) * e32 + (e02 * e23 - e03 * e22) * e30) / det, -((e00 * e12 - e02 * e10) * e33 + (e03 * e10 - e00 * e13) * e32 + (e02 * e13 - e03 * e12) * e30) / det, ((e00 * e12 - e02 * e10) * e23 + (e03 * e10 - e00 * e13) * e22 + (e02 * e13 - e03 * e12) * e20) / det, ((e10 * e21 - e11 * e20) * e33 + (e13 * e20 - e10 * e23) * e31 + (e11 * e23 - e13 * e21) * e30) / det, -((e00 * e21 - e01 * e20) * e33 + (e03 * e20 - e00 * e23) * e31 + (e01 * e23 - e03 * e21) * e30) / det, ((e00 * e11 - e01 * e10) * e33 + (e03 * e10 - e00 * e13) * e31 + (e01 * e13 - e03 * e11) * e30) / det, -((e00 * e11 - e01 * e10) * e23 + (e03 * e10 - e00 * e13) * e21 + (e01 * e13 - e03 * e11) * e20) / det, -((e10 * e21 - e11 * e20) * e32 + (e12 * e20 - e10 * e22) * e31 + (e11 * e22 - e12 * e21) * e30) / det, ((e00 * e21 - e01 * e20) * e32 + (e02 * e20 - e00 * e22) * e31 + (e01 * e22 - e02 * e21) * e30) / det, -((e00 * e11 - e01 * e10) * e32 + (e02 * e10 - e00 * e12) * e31 + (e01 * e12 - e02 * e11) * e30) / det, ((e00 * e11 - e01 * e10) * e22 + (e02 * e10 - e00 * e12) * e21 + (e01 * e12 - e02 * e11) * e20) / det);
    }//Invert


    /**
        * Computes the determinant of the upper left 3x3 part of a homogeneous matrix.
        * @return the determinant of this matrix
        * */
    public System.Double DeterminantHM()
    {
        // Only the upper-left 3x3 block is used; the translation and the last row do not affect
        // the result.
        return (e00 * e11 - e01 * e10) * e22 + (e02 * e10 - e00 * e12) * e21 + (e01 * e12 - e02 * e11) * e20;
    }//DeterminantHM


    /**
       * Returns the inverse of this homogeneous matrix as a new object.
       * The last row is taken to be 0, 0, 0, 1.
       * */
    public m4d InvertHM()
    {
        // As in Invert, a zero 3x3 determinant is not caught and yields Infinity or NaN.
        System.Double det = DeterminantHM();

        // Inverts [R | t] as [R^-1 | -R^-1 t]. The actual last row is ignored and 0, 0, 0, 1 is
        // written, so the result is only correct for affine matrices. Example: the identity
        // rotation with t = (1,2,3) gives translation (-1,-2,-3).
        return new m4d((e11 * e22 - e12 * e21) / det , -(e01 * e22 - e02 * e21) / det, (e01 * e12 - e02 * e11) / det, -((e01 * e12 - e02 * e11) * e23 + (e03 * e11 - e01 * e13) * e22 + (e02 * e13 - e03 * e12) * e21) / det,
                -(e10 * e22 - e12 * e20) / det, (e00 * e22 - e02 * e20) / det, -(e00 * e12 - e02 * e10) / det, ((e00 * e12 - e02 * e10) * e23 + (e03 * e10 - e00 * e13) * e22 + (e02 * e13 - e03 * e12) * e20) / det,
                (e10 * e21 - e11 * e20) / det, -(e00 * e21 - e01 * e20) / det, (e00 * e11 - e01 * e10) / det, -((e00 * e11 - e01 * e10) * e23 + (e03 * e10 - e00 * e13) * e21 + (e01 * e13 - e03 * e11) * e20) / det,
                0.0, 0.0, 0.0, 1.0);
    }//InvertHM

    //--------------------------------------------------------
	// set methods - for reusing and changing the matrix values
	//--------------------------------------------------------

    /**
       * Initialize the matrix with the specified sixteen values
       * @param s00 the [0][0] element
       * @param s01 the [0][1] element
       * @param s02 the [0][2] element
       * @param s03 the [0][3] element
       * @param s10 the [1][0] element
       * @param s11 the [1][1] element
       * @param s12 the [1][2] element
       * @param s13 the [1][3] element
       * @param s20 the [2][0] element
       * @param s21 the [2][1] element
       * @param s22 the [2][2] element
       * @param s23 the [2][3] element
       * @param s30 the [3][0] element
       * @param s31 the [3][1] element
       * @param s32 the [3][2] element
       * @param s33 the [3][3] element
       * */
    public void Set(System.Double s00, System.Double s01, System.Double s02, System.Double s03,
                System.Double s10, System.Double s11, System.Double s12, System.Double s13,
                System.Double s20, System.Double s21, System.Double s22, System.Double s23, 
                System.Double s30, System.Double s31, System.Double s32, System.Double s33)
    {
        e00 = s00; e01 = s01; e02 = s02; e03 = s03;
        e10 = s10; e11 = s11; e12 = s12; e13 = s13;
        e20 = s20; e21 = s21; e22 = s22; e23 = s23;
        e30 = s30; e31 = s31; e32 = s32; e33 = s33;
    }//Set


    /**
       * Initialize the matrix with the specified array of values
       * @param e array of length 12 or 16
       * */
    public void Set(System.Double[] e)
    {
        // Row-major order. An array shorter than 12 throws IndexOutOfRangeException, and elements
        // past index 15 are ignored.
        e00 = e[0]; e01 = e[1]; e02 = e[2]; e03 = e[3];
        e10 = e[4]; e11 = e[5]; e12 = e[6]; e13 = e[7];
        e20 = e[8]; e21 = e[9]; e22 = e[10]; e23 = e[11];
        // Any length from 13 to 15 passes this test and then throws on the first missing index.
        if(e.Length > 12)
        {
            e30 = e[12]; e31 = e[13]; e32 = e[14]; e33 = e[15];
        }
        else
        {
            //if the matrix is NOT homogeneous
            //the rest of the matrix must be cleared
            e30 = e31 = e32 = 0.0; e33 = 1.0; 
        }
    }//Set


    /**
        * Initialize the matrix with the specified values
        * @param e rectangular array of dimension 4x4
        * */
    public void Set(System.Double[,] e)
    {
        // The array must be at least 4x4. Only the [0..3, 0..3] corner is read.
        e00 = e[0, 0]; e01 = e[0, 1]; e02 = e[0, 2]; e03 = e[0, 3];
        e10 = e[1, 0]; e11 = e[1, 1]; e12 = e[1, 2]; e13 = e[1, 3];
        e20 = e[2, 0]; e21 = e[2, 1]; e22 = e[2, 2]; e23 = e[2, 3];
        e30 = e[3, 0]; e31 = e[3, 1]; e32 = e[3, 2]; e33 = e[3, 3];
    }//Set


   /**
       * Initialize the matrix with the specified values
       * @param e jagged array of dimension 4x4
       * */
    public void Set(System.Double[][] e)
    {
        // Each row array must hold at least 4 entries; a null row throws NullReferenceException.
        e00 = e[0][0]; e01 = e[0][1]; e02 = e[0][2]; e03 = e[0][3];
        e10 = e[1][0]; e11 = e[1][1]; e12 = e[1][2]; e13 = e[1][3];
        e20 = e[2][0]; e21 = e[2][1]; e22 = e[2][2]; e23 = e[2][3];
        e30 = e[3][0]; e31 = e[3][1]; e32 = e[3][2]; e33 = e[3][3];
    }//Set


    /**
       * Copy the given matrix
       * */
    public void Set(m4d s)
    {
        e00 = s.e00; e01 = s.e01; e02 = s.e02; e03 = s.e03;
        e10 = s.e10; e11 = s.e11; e12 = s.e12; e13 = s.e13;
        e20 = s.e20; e21 = s.e21; e22 = s.e22; e23 = s.e23;
        e30 = s.e30; e31 = s.e31; e32 = s.e32; e33 = s.e33;
    }//Set


    /**
       * Copy the given matrix, clear homogeneous part and translation, set do identity
       * */
    public void Set(m3d s)
    {
        // The translation is cleared and the last row is set to the identity row, so the result is
        // the pure linear part of s.
        e00 = s.e00; e01 = s.e01; e02 = s.e02; e03 = 0.0; 
        e10 = s.e10; e11 = s.e11; e12 = s.e12; e13 = 0.0;
        e20 = s.e20; e21 = s.e21; e22 = s.e22; e23 = 0.0;
        e30 = e31 = e32 = 0.0; e33 = 1.0; 
    }//Set


    /**
       * Copy the given matrix, set do identity and set homogeneous part
       * */
    public void Set(m3d s, p3d p)
    {
        e00 = s.e00; e01 = s.e01; e02 = s.e02; e03 = p.x;
        e10 = s.e10; e11 = s.e11; e12 = s.e12; e13 = p.y;
        e20 = s.e20; e21 = s.e21; e22 = s.e22; e23 = p.z;
        e30 = e31 = e32 = 0.0; e33 = 1.0;
    }//Set


    /// <summary>
    /// Fills all sixteen elements; SetOne and SetZero are built on this.
    /// </summary>
    public void Set(System.Double val)
    {
        e00 = e01 = e02 = e03 = e10 = e11 = e12 = e13 = e20 = e21 = e22 = e23 = e30 = e31 = e32 = e33 = val;
    }//Set


    /**
       * Initialize this matrix with 0.0 in all fields, except diagonal
       * elements e00, e11, e22, e33 will be 1.0
       * */
    public void SetOne()
    {
        // Clear everything first, then write the diagonal, so no element from before remains.
        Set(0.0);
        e00 = e11 = e22 = e33 = 1.0;
    }//SetOne


    /**
       * Initialize this matrix with 0.0 in all fields
       * */
    public void SetZero()
    {
        Set(0.0);
    }//SetZero


    
    //********************* x = - y;    y=-x;  x=-x *******************

    /**
       * Negate this matrix in place
       * */
    public void NegateQ()
    {
        e00 = -e00; e01 = -e01; e02 = -e02; e03 = -e03;
        e10 = -e10; e11 = -e11; e12 = -e12; e13 = -e13;
        e20 = -e20; e21 = -e21; e22 = -e22; e23 = -e23;
        e30 = -e30; e31 = -e31; e32 = -e32; e33 = -e33;
    }//Negate


    /**
       * Add to this matrix elements a number
       * @param k the number to add
       * */
    public void AddQ(System.Double k)
    {
        e00 += k; e01 += k; e02 += k; e03 += k;
        e10 += k; e11 += k; e12 += k; e13 += k;
        e20 += k; e21 += k; e22 += k; e23 += k;
        e30 += k; e31 += k; e32 += k; e33 += k;
    }//AddQ


    /**
       * Add a matrix to this matrix
       * @param s the matrix to add
       * */
    public void AddQ(m4d s)
    {
        e00 += s.e00; e01 += s.e01; e02 += s.e02; e03 += s.e03;
        e10 += s.e10; e11 += s.e11; e12 += s.e12; e13 += s.e13;
        e20 += s.e20; e21 += s.e21; e22 += s.e22; e23 += s.e23;
        e30 += s.e30; e31 += s.e31; e32 += s.e32; e33 += s.e33;
    }//AddQ


    /**
       * Subtract from this matrix elements a number
       * @param k the number to subtract
       * */
    public void SubQ(System.Double k)
    {
        e00 -= k; e01 -= k; e02 -= k; e03 -= k;
        e10 -= k; e11 -= k; e12 -= k; e13 -= k;
        e20 -= k; e21 -= k; e22 -= k; e23 -= k;
        e30 -= k; e31 -= k; e32 -= k; e33 -= k;
    }//SubQ


    /**
       * Subtract another matrix from this matrix
       * @param s the matrix to subtract
       * */
    public void SubQ(m4d s)
    {
        e00 -= s.e00; e01 -= s.e01; e02 -= s.e02; e03 -= s.e03;
        e10 -= s.e10; e11 -= s.e11; e12 -= s.e12; e13 -= s.e13;
        e20 -= s.e20; e21 -= s.e21; e22 -= s.e22; e23 -= s.e23;
        e30 -= s.e30; e31 -= s.e31; e32 -= s.e32; e33 -= s.e33;
    }//SubQ


    /**
       * Multiply this matrix elements with a number k
       * @param the number
       * */
    public void MulQ(System.Double k)
    {
        e00 *= k; e01 *= k; e02 *= k; e03 *= k;
        e10 *= k; e11 *= k; e12 *= k; e13 *= k;
        e20 *= k; e21 *= k; e22 *= k; e23 *= k;
        e30 *= k; e31 *= k; e32 *= k; e33 *= k;
    }//MulQ


    /**
       * Multiply another matrix with this matrix, i.e. this = s * this.
       * This matrix is the second operand.
       * @param s the first operand of the multiplication
       * */
    public void MulLeft(m4d s)
    {
        // s * this builds a new matrix from the old values before Set copies them in. That order
        // is why the in-place update is safe even when s is this.
        Set(s * this);
    }//MulLeft


    /**
       * Multiply this matrix with another matrix, i.e. this = this * s.
       * This matrix is the first operand.
       * @param s the second operand
       * */
    public void MulRight(m4d s)
    {
        // Same pattern as MulLeft but with this on the left, so the order of application is the
        // reverse.
        Set(this * s);
    }//MulRight


    /**
       * Multiply this matrix and the vector p i.e. M*p
       * */
    public void MulTo(p4d s)
    {
        // The product is computed into a new p4d first, so Set never reads components it has
        // already overwritten.
        s.Set(this * s);
    }//MulTo

    /**
       * Multiply this matrix and the vector p i.e. M*p
       * */
    public void MulTo(p3d s)
    {
        // The point is changed in place, with w taken as 1 (see operator * for p3d).
        s.Set(this * s);
    }//MulTo


    /**
       * Multiply this matrix and the vectors p_i from given vector array <br> 
       * p_i = M*p_i , i=0..n
       * */
    public void MulTo(p4d[] s)
    {
        // Changes the elements of s in place; the array itself keeps the same references. A null
        // element throws.
        foreach( p4d p in s)
        {
            p.Set(this * p);
        }
    }//MulTo


    /**
       * Multiply this matrix and the vectors p_i from given vector array <br> 
       * p_i = M*p_i , i=0..n
       * */
    public void MulTo(p3d[] s)
    {
        foreach(p3d p in s)
        {
            p.Set(this * p);
        }
    }//MulTo


    /**
       * Divide this matrix elements by the number k
       * @param k the number
       * */
    public void DivQ(System.Double k)
    {
        // k = 0 gives Infinity or NaN elements, just as operator / does.
        e00 /= k; e01 /= k; e02 /= k; e03 /= k;
        e10 /= k; e11 /= k; e12 /= k; e13 /= k;
        e20 /= k; e21 /= k; e22 /= k; e23 /= k;
        e30 /= k; e31 /= k; e32 /= k; e33 /= k;
    }


    //------------------------------------------------
	//    output conversion methods
	//------------------------------------------------
	
    /**
     * Returns the array representation of this matrix
     * containing 16 double values.
     * @return array representation
     * */
    public System.Double[] ToArray()
    {
        return new System.Double[]{e00,e01,e02,e03,
                                   e10,e11,e12,e13,
                                   e20,e21,e22,e23,
                                   e30,e31,e32,e33};
    }//ToArray


    /**
       * Returns the homogeneous representation of this matrix
       * containing the first three rows.
	   * @return array containing 12 double values
       * */
    public System.Double[] ToArrayHM()
    {
        // The last row is left out; pass this to Set(double[]) to rebuild the matrix with a 0, 0,
        // 0, 1 last row.
        return new System.Double[]{e00,e01,e02,e03,
                                   e10,e11,e12,e13,
                                   e20,e21,e22,e23};
    }//ToArray


    /**
       * Return a two-dimensional representation of this matrix.
	   * @return two dimensional array of dimension 4x4
       * */
    public System.Double[,] ToMatrix()
    {
        System.Double[,] ret;
        ret = new System.Double[4,4];
        ret[0, 0] = e00; ret[0, 1] = e01; ret[0, 2] = e02;  ret[0, 3] = e03;
        ret[1, 0] = e10; ret[1, 1] = e11; ret[1, 2] = e12; ret[1, 3] = e13;
        ret[2, 0] = e20; ret[2, 1] = e21; ret[2, 2] = e22;  ret[2, 3] = e23;
        ret[3, 0] = e30; ret[3, 1] = e31; ret[3, 2] = e32; ret[3, 3] = e33;

        return ret;
    }//ToMatrix

} //m4d 
}   //ExprLn
