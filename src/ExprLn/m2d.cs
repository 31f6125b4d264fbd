namespace ExprLn
{
    /// <summary>
    /// 2×2の実数行列クラス
    /// </summary>
    public class m2d
    {
        /// <summary>
        /// 行列の各成分
        /// </summary>
        public double e00, e01, e10, e11;

        /// <summary>
        /// 単位行列として行列を作る
        /// </summary>
        public m2d()
        {
            // The default constructor gives the identity matrix, not zeros; use Zero() for zeros.
            SetOne();
        }
        /// <summary>
        /// 指定された成分で4要素で作る
        /// </summary>
        public m2d(double s00, double s01, double s10, double s11)
        {
            Set(s00, s01, s10, s11);
        }
        /// <summary>
        /// 指定配列成分で要素を求める
        /// </summary>
        /// <param name="s">要素が4つ以上の実数値配列</param>
        public m2d(double[] s)
        {
            // Reads in row order: s[0]=e00, s[1]=e01, s[2]=e10, s[3]=e11.
            Set(s);
        }
        /// <summary>
        /// 指定配列成分で要素を求める
        /// </summary>
        /// <param name="s">2次元配列</param>
        public m2d(double[,] s)
        {
            Set(s);
        }
        /// <summary>
        /// 指定配列成分で要素を求める
        /// </summary>
        /// <param name="s">2次配列</param>
        public m2d(double[][] s)
        {
            Set(s);
        }
        /// <summary>
        /// 指定行列の要素を複製する
        /// </summary>
        /// <param name="s">行列</param>
        public m2d(m2d s)
        {
            Set(s);
        }
        /// <summary>
        /// 指定値の定数行列を作る
        /// </summary>
        /// <param name="val">指定値</param>
        public m2d(double val)
        {
            Set(val);
        }

        /// <summary>
        /// 2×2のゼロ行列を返す
        /// </summary>
        /// <returns>ゼロ行列</returns>
        static public m2d Zero() { return new m2d(0); }
        /// <summary>
        /// 2×2の単位行列を返す
        /// </summary>
        /// <returns>単位行列</returns>
        static public m2d One() { return new m2d(); }

        /// <summary>
        /// +演算子による要素の複製
        /// </summary>
        /// <param name="s">複写する値</param>
        /// <returns>複写された要素</returns>
        static public m2d operator +(m2d s)
        {
            // Unary plus returns a copy, not the same instance.
            return new m2d(s);
        }
        /// <summary>
        /// -演算子による行列の負値
        /// </summary>
        /// <param name="s">指定行列</param>
        /// <returns>生成された行列</returns>
        static public m2d operator -(m2d s)
        {
            return new m2d(-s.e00, -s.e01, -s.e10, -s.e11);
        }

        /// <summary>
        /// 行列との加算
        /// </summary>
        /// <param name="s">加算する行列</param>
        /// <param name="k">実数値</param>
        /// <returns>生成された行列</returns>
        static public m2d operator +(m2d s, double k)
        {
            // Adds k to every element, including the off-diagonal ones; this is not A + kI.
            return new m2d(s.e00 + k, s.e01 + k, s.e10 + k, s.e11 + k);
        }
        static public m2d operator +(double k, m2d s)
        {
            return new m2d(s.e00 + k, s.e01 + k, s.e10 + k, s.e11 + k);
        }
        static public m2d operator +(m2d s1, m2d s2)
        {
            return new m2d(s1.e00 + s2.e00, s1.e01 + s2.e01, s1.e10 + s2.e10, s1.e11 + s2.e11);
        }

        /// <summary>
        /// 減算子による行列から実数値の減算
        /// </summary>
        /// <param name="s">行列から</param>
        /// <param name="k">数値を減算する</param>
        /// <returns>生成された行列</returns>
        static public m2d operator -(m2d s, double k)
        {
            return new m2d(s.e00 - k, s.e01 - k, s.e10 - k, s.e11 - k);
        }
        static public m2d operator -(m2d s1, m2d s2)
        {
            return new m2d(s1.e00 - s2.e00, s1.e01 - s2.e01, s1.e10 - s2.e10, s1.e11 - s2.e11);
        }

        /// <summary>
        /// 乗算子による行列の定数倍
        /// </summary>
        /// <param name="s">行列</param>
        /// <param name="k">定数値</param>
        /// <returns>生成された行列</returns>
        static public m2d operator *(m2d s, double k)
        {
            return new m2d(s.e00 * k, s.e01 * k, s.e10 * k, s.e11 * k);
        }
        static public m2d operator *(double k, m2d s)
        {
            return new m2d(s.e00 * k, s.e01 * k, s.e10 * k, s.e11 * k);
        }
        static public m2d operator *(m2d s1, m2d s2)
        {
            // Standard row-by-column product; the order matters, as s1*s2 generally differs from
            // s2*s1.
            return new m2d(s1.e00 * s2.e00 + s1.e01 * s2.e10, s1.e00 * s2.e01 + s1.e01 * s2.e11,
                    s1.e10 * s2.e00 + s1.e11 * s2.e10, s1.e10 * s2.e01 + s1.e11 * s2.e11);
        }
        static public p2d operator *(m2d s1, p2d s2)
        {
            // Treats the point as a column vector: x' = e00*x + e01*y.
            return new p2d(s1.e00 * s2.x + s1.e01 * s2.y,
                s1.e10 * s2.x + s1.e11 * s2.y);
        }
        static public p2d[] operator *(m2d s1, p2d[] s2)
        {
            p2d[] d = new p2d[s2.Length];
            for (int i = 0; i < s2.Length; i++)
                d[i] = s1 * s2[i];
            return d;
        }

        /// <summary>
        /// 除算子による行列の定数倍の除算
        /// </summary>
        /// <param name="s">行列</param>
        /// <param name="k">定数値</param>
        /// <returns>生成された行列</returns>
        static public m2d operator /(m2d s, double k)
        {
            return new m2d(s.e00 / k, s.e01 / k, s.e10 / k, s.e11 / k);
        }

        /// <summary>
        /// 値から行列を直接参照するインデクサ
        /// </summary>
        /// <param name="row">行</param>
        /// <param name="col">列</param>
        /// <returns>行列配列の値</returns>
        public double this[int row, int col]
        {
            get
            {
                // Indices outside 0..1 read as 0 and are ignored on write; nothing throws.
                switch (row)
                {
                    case 0:
                        switch (col)
                        {
                            case 0: return e00;
                            case 1: return e01;
                            default: return 0;
                        }
                    case 1:
                        switch (col)
                        {
                            case 0: return e10;
                            case 1: return e11;
                            default: return 0;
                        }
                    default:
                        return 0;
                }

            }
            set
            {
                switch (row)
                {
                    case 0:
                        switch (col)
                        {
                            case 0: e00 = value; break;
                            case 1: e01 = value; break;
                        }
                        break;
                    case 1:
                        switch (col)
                        {
                            case 0: e10 = value; break;
                            case 1: e11 = value; break;
                        }
                        break;
                }
            }
        }
        
        /// <summary>
        /// 行列の負値を返す。
        /// </summary>
        /// <returns>新添加された行列</returns>
        public m2d Negate()
        {
            return -this;
        }


        /// <summary>
        /// 行列の定数を加えた行列を返す
        /// </summary>
        /// <param name="k">加える数値</param>
        /// <returns>新添加された行列</returns>
        public m2d Add(double k)
        {
            return this + k;
        }
        /// <summary>
        /// この行列と他の行列を加えた値の行列を返す
        /// </summary>
        /// <param name="p">他の行列</param>
        /// <returns>新添加された行列</returns>
        public m2d Add(m2d p)
        {
            return this + p;
        }

        /// <summary>
        /// 行列から定数を減算した行列を返す
        /// </summary>
        /// <param name="k">減算する数値</param>
        /// <returns>新添加された行列</returns>
        public m2d Sub(double k)
        {
            return this - k;
        }
        /// <summary>
        /// 行列から他の行列を減算した行列を返す。
        /// </summary>
        /// <param name="p">他の行列</param>
        /// <returns>減算された行列</returns>
        public m2d Sub(m2d p)
        {
            return this - p;
        }

        /// <summary>
        /// 行列のスカラー倍の行列を返す
        /// </summary>
        /// <param name="k">倍率</param>
        /// <returns>生成された行列</returns>
        public m2d Mul(double k)
        {
            return this * k;
        }
        /// <summary>
        /// この行列と他の行列と乗算した値の行列を返す
        /// </summary>
        /// <param name="s">他の行列</param>
        /// <returns>行列の演算結果</returns>
        public m2d Mul(m2d s)
        {
            return this * s;
        }

        /// <summary>
        /// この行列とベクトルとの乗算
        /// </summary>
        /// <param name="p">ベクトル</param>
        /// <returns>行列・ベクトル積の結果のベクトル</returns>
        public p2d Mul(p2d p)
        {
            return this * p;
        }
        /// <summary>
        /// この行列と点配列との乗算
        /// </summary>
        /// <param name="p">点配列</param>
        /// <returns>行列・点配列積の結果値</returns>
        public p2d[] Mul(p2d[] p)
        {
            return this * p;
        }
        /// <summary>
        /// 行列をスカラー値で除算した値の行列を返す
        /// </summary>
        /// <param name="k">スカラー値</param>
        /// <returns>生成された行列</returns>
        public m2d Div(double k)
        {
            return this / k;
        }

        /// <summary>
        /// 行列の行列式を返す
        /// </summary>
        /// <returns>行列式の値</returns>
        public double Determinant()
        {
            return e00*e11 - e01*e10;
        }
        /// <summary>
        /// 行列の逆行列を返す
        /// </summary>
        /// <returns>逆行列</returns>
        public m2d Invert()
        {
            double det = Determinant();
            // No check for a zero determinant: a singular matrix gives infinities or NaN. Example:
            // [[2,1],[4,3]] has det 2 and inverse [[1.5,-0.5],[-2,1]].
            return new m2d(e11/det, -e01/det, -e10/det, e00/det);
        }

        /// <summary>
        /// 指定した4値を代入する
        /// </summary>
        /// <param name="s00">e₀ ₀</param>
        /// <param name="s01">e₀ ₁</param>
        /// <param name="s10">e₁ ₀</param>
        /// <param name="s11">e₁ ₁</param>
        public void Set(double s00, double s01, double s10, double s11)
        {
            e00 = s00;
            e01 = s01;
            e10 = s10;
            e11 = s11;
        }
        /// <summary>
        /// 配列値を写し取る
        /// </summary>
        /// <param name="e">要素が4つ以上の実数値配列</param>
        public void Set(double[] e)
        {
            e00 = e[0];
            e01 = e[1];
            e10 = e[2];
            e11 = e[3];
        }
        /// <summary>
        /// 2次元配列値から写し取る
        /// </summary>
        /// <param name="e">2次配列</param>
        public void Set(double[,] e)
        {
            e00 = e[0, 0];
            e01 = e[0, 1];
            e10 = e[1, 0];
            e11 = e[1, 1];
        }
        /// <summary>
        /// 値配列から写し取る
        /// </summary>
        /// <param name="e">2次配列</param>
        public void Set(double[][] e)
        {
            e00 = e[0][0];
            e01 = e[0][1];
            e10 = e[1][0];
            e11 = e[1][1];
        }
        /// <summary>
        /// 指定行列の値を写し取る
        /// </summary>
        /// <param name="s">形状値</param>
        public void Set(m2d s)
        {
            e00 = s.e00;
            e01 = s.e01;
            e10 = s.e10;
            e11 = s.e11;
        }

        /// <summary>
        /// 指定値で行列を初期化する
        /// </summary>
        /// <param name="val">初期化する値</param>
        public void Set(double val)
        {
            e00 = e01 = e10 = e11 = val;
        }
        /// <summary>
        /// 単位行列にする
        /// </summary>
        public void SetOne()
        {
            e00 = 1;
            e01 = 0;
            e10 = 0;
            e11 = 1;
        }
        /// <summary>
        /// ゼロ行列にする
        /// </summary>
        public void SetZero()
        {
            Set(0);
        }
        /// <summary>
        /// 負値行列を自身の値にする
        /// </summary>
        public void NegateQ()
        {
            e00 = -e00;
            e01 = -e01;
            e10 = -e10;
            e11 = -e11;
        }

        /// <summary>
        /// この行列を指定値で加算し自身の行列にする
        /// </summary>
        /// <param name="k">加える値</param>
        public void AddQ(double k)
        {
            e00 += k;
            e01 += k;
            e10 += k;
            e11 += k;
        }
        /// <summary>
        /// この行列と指定行列を加算し自身の行列にする
        /// </summary>
        /// <param name="s">加算する行列</param>
        public void AddQ(m2d s)
        {
            e00 += s.e00;
            e01 += s.e01;
            e10 += s.e10;
            e11 += s.e11;
        }
        /// <summary>
        /// この行列から指定値を減算し自身の行列にする
        /// </summary>
        /// <param name="k">減算する値</param>
        public void SubQ(double k)
        {
            e00 -= k;
            e01 -= k;
            e10 -= k;
            e11 -= k;
        }
        /// <summary>
        /// この行列から指定行列を減算し自身の行列にする
        /// </summary>
        /// <param name="s">減算する行列</param>
        public void SubQ(m2d s)
        {
            e00 -= s.e00;
            e01 -= s.e01;
            e10 -= s.e10;
            e11 -= s.e11;
        }
        /// <summary>
        /// この行列を指定値を乗じ、自身の行列にする
        /// </summary>
        /// <param name="k">乗ずる値</param>
        public void MulQ(double k)
        {
            e00 *= k;
            e01 *= k;
            e10 *= k;
            e11 *= k;
        }
        /// <summary>
        /// 指定行列をこの行列に左から乗じ、自身の行列にする
        /// </summary>
        /// <param name="s">指定行列</param>
        public void MulLeft(m2d s)
        {
            // The product is built into a new matrix first, so the operands are not overwritten
            // midway.
            Set(s * this);
        }
        /// <summary>
        /// この行列に指定行列を右から乗じ、自身の行列にする
        /// </summary>
        /// <param name="s">指定行列</param>
        public void MulRight(m2d s)
        {
            Set(this * s);
        }
        /// <summary>
        /// 指定ベクトルをこの行列値を左から乗じて指定ベクトル自体の値にする
        /// </summary>
        /// <param name="s">ベクトル</param>
        public void MulTo(p2d s)
        {
            // The product is computed before Set runs, so x and y are both taken from the original
            // vector.
            s.Set(this * s);
        }
        /// <summary>
        /// 指定点配列をこの行列値を左から乗じて点配列自体の値にする
        /// </summary>
        /// <param name="s">点配列</param>
        public void MulTo(p2d[] s)
        {
            foreach (p2d p in s)
                p.Set(this * p);
        }
        /// <summary>
        /// 自身の行列に定数値を除じる
        /// </summary>
        /// <param name="k">定数値</param>
        public void DivQ(double k)
        {
            e00 /= k;
            e01 /= k;
            e10 /= k;
            e11 /= k;
        }
        /// <summary>
        /// 行列の値を1次元配列に変換する
        /// </summary>
        /// <returns>要素が4つの1次元配列</returns>
        public double[] ToArray()
        {
            double[] d = new double[4];
            d[0] = e00;
            d[1] = e01;
            d[2] = e10;
            d[3] = e11;
            return d;
        }
        /// <summary>
        /// 行列を2次元配列に変換する
        /// </summary>
        /// <returns>2×2の2次元配列</returns>
        public double[,] ToMatrix()
        {
            double[,] d = new double[2, 2];
            d[0, 0] = e00;
            d[0, 1] = e01;
            d[1, 0] = e10;
            d[1, 1] = e11;
            return d;
        }
    }

}
