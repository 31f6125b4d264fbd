/*
 * Compiles a formula string into a list of operations once, at construction, and evaluates that
 * list on a fresh stack each time Inter is called. MakeLine and MakePlane sample one or two
 * parameter ranges, writing the parameter values and sample indices into the shared static Vars
 * array before each evaluation of three formulas, and collect the results as points. CalcPoints
 * rewrites existing points the same way and also exposes their bounding box in Vars. ModLine and
 * ModPlane then remap points in place through a fixed nonlinear transform, some of which are
 * scaled by ModConst. All static state is shared by every Expr, so varArrays must supply an array
 * of at least nine entries before any of these run.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
    /// <summary>
    /// 数式クラス
    /// </summary>
    public class Expr
    {
        /// <summary>
        /// 事前に確保する点列数
        /// </summary>
        const int PointsArrayDEFCOUNT = 2;
        /// <summary>
        /// 一時的な計算のための配列大きさ
        /// </summary>
        const int TEMPCOUNT = 128;

        /// <summary>
        /// コンパイルエラーメッセージ
        /// </summary>
        public string errmsg;
        /// <summary>
        /// コンパイルが有効かどうかのフラグ
        /// </summary>
        public bool valid;

        /// <summary>
        /// Formula text kept so that Translate can tokenize it.
        /// </summary>
        private string source;
        private Token token;
        /// <summary>
        /// Compiled operation list walked by Inter; it is set only when tokenizing succeeds, so
        /// Inter requires valid to be true.
        /// </summary>
        private ICode icode;

        #region 静的変数と関数
        /// <summary>
        /// 変数配列へのリンク
        /// </summary>
        public static double[] Vars;
        /// <summary>
        /// 点列保存リスト
        /// </summary>
        public static List<p3d[]> PointsArray;
        /// <summary>
        /// 乱数発生に使うインスタンス
        /// </summary>
        public static System.Random Rand;
        /// <summary>
        /// 一時的な計算のための配列
        /// </summary>
        private static double[] TempVar;
        /// <summary>
        /// 擬似剰余計算で使われる定数
        /// </summary>
        public static double ModConst;

        public static void varArrays(double[] vars)
        {
            // Stores the caller's array reference, not a copy, so values the caller writes later
            // are visible here and the reverse.
            Vars = vars;
        }
        /// <summary>
        /// 中間表現を生成するクラスの登録関数
        /// </summary>
        /// <param name="name">出力に使われる文字列</param>
        /// <param name="id">配列vars[ ]のindex番号</param>
        public static void varEntry(string name, int id)
        {
            // Names are upper-cased and the first id given for a name wins. A name must be
            // registered before any Expr using it is constructed, because names are resolved at
            // compile time.
            ICode.varEntry(name, id);
        }


        /// <summary>
        /// 指定位置に列情報をセットする
        /// </summary>
        /// <param name="plist">列情報</param>
        /// <param name="index">位置</param>
        public static void SetPointArray(p3d[] plist, int index)
        {
            // Replaces an existing entry and never grows the list. The index must lie in
            // 0..Count-1 or the List indexer throws; the static constructor provides indices 0 and
            // 1.
            PointsArray[index] = plist;
        }
        /// <summary>
        /// 指定位置から列情報をゲットする
        /// </summary>
        /// <param name="index">位置</param>
        /// <returns>列情報</returns>
        public static p3d[] GetPointArray(int index)
        {
            return PointsArray[index];
        }
        /// <summary>
        /// 列情報の数を返す
        /// </summary>
        /// <returns>列情報の数</returns>
        public static int GetPointArraySize()
        {
            return PointsArray.Count;
        }

        /// <summary>
        /// 位置を確保した範囲内に収めた位置を返す
        /// </summary>
        /// <param name="index">元の位置</param>
        /// <returns>元の位置が範囲内であれば指定値、
        /// 範囲外なら位置がクリップされた値</returns>
        public static int PointsArrayIndex(int index)
        {
            // Clamps into the valid range, e.g. with two entries -3 gives 0, 5 gives 1 and 1 stays
            // 1. On an empty list the upper branch returns -1.
            if (index < 0)
                return 0;
            if (index >= PointsArray.Count)
                return PointsArray.Count - 1;
            return index;
        }

        /// <summary>
        /// 乱数生成器の使用準備
        /// </summary>
        /// <param name="seed">乱数シード値</param>
        private static void makeRand(int seed)
        {
            // A seed of zero or below gives a time-based seed. A positive seed repeats the same
            // random sequence, so shapes that use random values can be reproduced.
            if (seed <= 0)
                Rand = new Random();
            else
                Rand = new Random(seed);
        }

        /// <summary>
        /// 指定配列値から一時配列値へ変換する
        /// </summary>
        /// <param name="index">指定配列値</param>
        /// <returns>一時配列値</returns>
        private static int TempIndex(double index)
        {
            // Drops the sign and fraction, then wraps into 0..127: -3.7 maps to 3 and 130.2 maps
            // to 130 % 128 = 2.
            return ((int)Math.Abs(index)) % TEMPCOUNT;
        }

        /// <summary>
        /// 指定位置の内部変数へ値をセットする
        /// </summary>
        /// <param name="index">内部配列番号</param>
        /// <param name="val">保存する値</param>
        /// <returns>保存した値</returns>
        /// <remarks>exprからはWR(index, val)の形で呼び出されます。</remarks>
        public static double TempSet(double index, double val)
        {
            // Returns the stored value so that WR(i, v) can sit inside a larger formula and pass
            // v along.
            TempVar[TempIndex(index)] = val;
            return val;
        }
        /// <summary>
        /// 指定位置の内部変数から値を読み込む
        /// </summary>
        /// <param name="index">内部配列番号</param>
        /// <returns>読み出した値</returns>
        /// <remarks>exprからはRD(index)の形で呼び出されます。</remarks>
        public static double TempGet(double index)
        {
            // Uses the same index mapping as TempSet. Slots never written read as 0 from the
            // static constructor.
            return TempVar[TempIndex(index)];
        }

        /// <summary>
        /// 線分に沿った座標値を生成する
        /// </summary>
        /// <param name="xExpr">x座標値に関する数式</param>
        /// <param name="yExpr">y座標値に関する数式</param>
        /// <param name="zExpr">z座標値に関する数式</param>
        /// <param name="SttVal">u値の始点</param>
        /// <param name="Endval">u値の終点</param>
        /// <param name="SectionCount">線分分割数</param>
        /// <param name="NoEndFlag">終点を列に含めないフラグ</param>
        /// <param name="randseed">乱数シード値（0ならランダム）</param>
        /// <returns></returns>
        public static p3d[] MakeLine(Expr xExpr, Expr yExpr, Expr zExpr,
            double SttVal, double Endval, int SectionCount,
            bool NoEndFlag, int randseed)
        {
            double Span;
            int Count;
            // Span may be negative, which makes the samples run from SttVal down toward Endval.
            Span = (Endval - SttVal);
            // With NoEndFlag false both ends are sampled: SttVal 0, Endval 1 and SectionCount 4
            // give u = 0, 0.25, 0.5, 0.75, 1. With true the last value is left out.
            Count = NoEndFlag ? SectionCount : SectionCount + 1;
            p3d[] plist = new p3d[Count];

            // Reseeding here makes each call with the same positive seed produce the same points.
            makeRand(randseed);
            for (int idx = 0; idx < Count; idx++)
            {
                // The last sample takes Endval exactly rather than a computed value that may
                // drift. With SectionCount 0 and NoEndFlag false this branch also avoids dividing
                // by zero, giving one point at Endval. Vars[0] holds u and Vars[1] holds the
                // sample index.
                Vars[0] = (idx == SectionCount) ? Endval : SttVal + Span * idx / SectionCount;
                Vars[1] = idx;
                // C# evaluates the arguments left to right, so x is computed before y and z. A WR
                // in xExpr can therefore feed an RD in yExpr for the same point.
                plist[idx] = new p3d(xExpr.Inter(), yExpr.Inter(), zExpr.Inter());
            }
            return plist;
        }

        /// <summary>
        /// 面に沿った座標値を生成する
        /// </summary>
        /// <param name="xExpr">x座標値に関する数式</param>
        /// <param name="yExpr">y座標値に関する数式</param>
        /// <param name="zExpr">z座標値に関する数式</param>
        /// <param name="U_SttVal">u値始点</param>
        /// <param name="U_EndVal">u値終点</param>
        /// <param name="U_SectionCount">u値分割数</param>
        /// <param name="U_NoEndFlag">u終点を列に含めないフラグ</param>
        /// <param name="V_SttVal">v値始点</param>
        /// <param name="V_EndVal">v値終点</param>
        /// <param name="V_SectionCount">v値分割数</param>
        /// <param name="V_NoEndFlag">v終点を列に含めないフラグ</param>
        /// <param name="randseed">乱数シード値（0ならランダム）</param>
        /// <returns></returns>
        public static p3d[,] MakePlane(Expr xExpr, Expr yExpr, Expr zExpr,
            double U_SttVal, double U_EndVal, int U_SectionCount, bool U_NoEndFlag,
            double V_SttVal, double V_EndVal, int V_SectionCount, bool V_NoEndFlag,
            int randseed)
        {
            double USpan, VSpan;
            int U_Count, V_Count;
            double[] u_buff;
            USpan = (U_EndVal - U_SttVal);
            VSpan = (V_EndVal - V_SttVal);
            U_Count = U_NoEndFlag ? U_SectionCount : U_SectionCount + 1;
            V_Count = V_NoEndFlag ? V_SectionCount : V_SectionCount + 1;
            // Rows follow v and columns follow u.
            p3d[,] plist = new p3d[V_Count, U_Count];
            u_buff = new double[U_Count];

            makeRand(randseed);
            for (int uidx = 0; uidx < U_Count; uidx++)
            {
                // The u values are the same for every row, so they are computed once using the
                // same end-value rule as MakeLine.
                u_buff[uidx] = (uidx == U_SectionCount) ? U_EndVal : U_SttVal + USpan * uidx / U_SectionCount;
            }
            
            for (int vidx = 0; vidx < V_Count; vidx++)
            {
                // This layout differs from MakeLine: here Vars[0] is u, Vars[1] is v, Vars[3] is
                // the u index and Vars[4] is the v index, while Vars[2] is left untouched.
                Vars[1] = (vidx == V_SectionCount) ? V_EndVal : V_SttVal + VSpan * vidx / V_SectionCount;
                Vars[4] = vidx;
                for (int uidx = 0; uidx < U_Count; uidx++)
                {
                    Vars[0] = u_buff[uidx];
                    Vars[3] = uidx;
                    plist[vidx, uidx] = new p3d(xExpr.Inter(), yExpr.Inter(), zExpr.Inter());
                }
            }
            return plist;
        }

        /// <summary>
        /// 座標値列を座標変換する
        /// </summary>
        /// <param name="pointlist">座標値列</param>
        /// <param name="xExpr">変換後のx座標値</param>
        /// <param name="yExpr">変換後のy座標値</param>
        /// <param name="zExpr">変換後のz座標値</param>
        public static void CalcPoints(p3d[] pointlist, Expr xExpr, Expr yExpr, Expr zExpr)
        {
            double xmax =0, xmin =0,
                ymax =0, ymin =0,
                zmax =0, zmin =0;
            // The first point seeds the bounds, so the result is not pulled toward zero. For an
            // empty array all six bounds stay 0.
            bool f = true;
            foreach (p3d p in pointlist)
            {
                if (f)
                {
                    xmax = xmin = p.x;
                    ymax = ymin = p.y;
                    zmax = zmin = p.z;
                    f = false;
                }
                else
                {
                    xmax = Math.Max(xmax, p.x);
                    xmin = Math.Min(xmin, p.x);
                    ymax = Math.Max(ymax, p.y);
                    ymin = Math.Min(ymin, p.y);
                    zmax = Math.Max(zmax, p.z);
                    zmin = Math.Min(zmin, p.z);
                }
            }
            // The bounds are stored before any point changes, so every formula sees the box of the
            // original points: Vars[3..8] hold the x max/min, y max/min and z max/min.
            Vars[3] = xmax;
            Vars[4] = xmin;
            Vars[5] = ymax;
            Vars[6] = ymin;
            Vars[7] = zmax;
            Vars[8] = zmin;

            foreach (p3d p in pointlist)
            {
                // p3d must be a reference type for the assignments below to compile on a foreach
                // variable, so points in the caller's array are changed in place.
                Vars[0] = p.x;
                Vars[1] = p.y;
                Vars[2] = p.z;

                // p.x is overwritten before yExpr runs, but Vars[0..2] still hold the original
                // coordinates, so each formula sees the untransformed point.
                p.x = xExpr.Inter();
                p.y = yExpr.Inter();
                p.z = zExpr.Inter();
            }
        }

        /// <summary>
        /// 座標値を曲線に沿って変換する
        /// </summary>
        /// <param name="pointlist">変換する座標値列</param>
        /// <param name="mode">変換モード</param>
        public static void ModLine(p3d[] pointlist, CoMode mode)
        {
            // DEFAULT, MAXCOUNT and any out-of-range value leave the points unchanged.
            if (mode > CoMode.DEFAULT && mode < CoMode.MAXCOUNT)
            {
                foreach (p3d p in pointlist)
                {
                    // If ModPoint throws partway through, the points before the failing one have
                    // already been transformed.
                    ModPoint(p, mode);
                }
            }
        }
        /// <summary>
        /// 座標値を曲面に沿って変換する
        /// </summary>
        /// <param name="pointlist">変換する座標値列</param>
        /// <param name="mode">変換モード</param>
        public static void ModPlane(p3d[,] pointlist, CoMode mode)
        {
            if (mode > CoMode.DEFAULT && mode < CoMode.MAXCOUNT)
            {
                foreach (p3d p in pointlist)
                {
                    ModPoint(p, mode);
                }
            }
        }

        /// <summary>
        /// 特定の座標値を変換する
        /// </summary>
        /// <param name="p">座標値</param>
        /// <param name="mode">変換モード</param>
        private static void ModPoint(p3d p, CoMode mode)
        {
            double r, t, a, s, u, v;

            switch (mode)
            {
                // x is taken as the radius and y as the angle in radians; z is unchanged.
                case CoMode.CYLINDER:   // 円柱座標
                    r = p.x;
                    t = p.y;
                    p.x = r * Math.Cos(t);
                    p.y = r * Math.Sin(t);
                    break;

                // y is the angle from the z axis and z is the angle around it.
                case CoMode.SPHERE:     // 球面座標
                    r = p.x;
                    t = p.y;
                    a = p.z;
                    p.x = r * Math.Sin(t) * Math.Cos(a);
                    p.y = r * Math.Sin(t) * Math.Sin(a);
                    p.z = r * Math.Cos(t);
                    break;

                // x is the radius, z is the angle around the new z axis, and the old y becomes the
                // height.
                case CoMode.LATH:       // 旋転体座標
                    r = p.x;
                    t = p.y;
                    s = p.z;
                    p.x = r * Math.Cos(s);
                    p.y = r * Math.Sin(s);
                    p.z = t;
                    break;

                // ModConst scales this case and the following ones; the static constructor sets it
                // to 1.
                case CoMode.HOUBUTSU_CHUU: // 放物柱座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst / 2 * (u * u - v * v);
                    p.y = ModConst * u * v;
                    p.z = s;
                    break;

                case CoMode.DAEN_CHUU:  // 楕円柱座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * Math.Cosh(u) * Math.Cos(v);
                    p.y = ModConst * Math.Sinh(u) * Math.Sin(v);
                    p.z = s;
                    break;

                case CoMode.KAITEN_HOUBUTSU: // 回転放物座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * u * v * Math.Cos(s);
                    p.y = ModConst * u * v * Math.Sin(s);
                    p.z = ModConst / 2 * (u * u - v * v);
                    break;

                case CoMode.HENCHOU_DAEN:   // 扁長楕円座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * Math.Sinh(u) * Math.Sin(v) * Math.Cos(s);
                    p.y = ModConst * Math.Sinh(u) * Math.Sin(v) * Math.Sin(s);
                    p.z = ModConst * Math.Cosh(u) * Math.Cos(v);
                    break;

                case CoMode.HENPEI_DAEN:    // 扁平楕円座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * Math.Cosh(u) * Math.Sin(v) * Math.Cos(s);
                    p.y = ModConst * Math.Cosh(u) * Math.Sin(v) * Math.Sin(s);
                    p.z = ModConst * Math.Sinh(u) * Math.Cos(v);
                    break;

                // Where cosh u equals cos v, which includes u = 0 with v = 0, the division gives a
                // non-finite result and the check below throws.
                case CoMode.SOUKYOKU:   // 双極座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * Math.Sin(v) / (Math.Cosh(u) - Math.Cos(v)) * Math.Cos(s);
                    p.y = ModConst * Math.Sin(v) / (Math.Cosh(u) - Math.Cos(v)) * Math.Sin(s);
                    p.z = ModConst * Math.Sinh(u) / (Math.Cosh(u) - Math.Cos(v));
                    break;

                case CoMode.ENKAN: // 円環座標
                    u = p.x;
                    v = p.y;
                    s = p.z;
                    p.x = ModConst * Math.Sinh(u) / (Math.Cosh(u) - Math.Cos(v)) * Math.Cos(s);
                    p.y = ModConst * Math.Sinh(u) / (Math.Cosh(u) - Math.Cos(v)) * Math.Sin(s);
                    p.z = ModConst * Math.Sin(v) / (Math.Cosh(u) - Math.Cos(v));
                    break;

                // Squares u + iv as a complex number: (u² − v²) + 2uv·i, so (1, 1) maps to (0, 2).
                case CoMode.TOKAKU01:
                    u = p.x;
                    v = p.y;
                    p.x = u * u - v * v;
                    p.y = 2 * u * v;
                    break;
                // Principal square root: the modulus √(u² + v²) is square-rooted via the 0.25
                // power and the angle is halved, so (0, 4) maps to (√2, √2).
                case CoMode.TOKAKU02:
                    u = p.x;
                    v = p.y;
                    r = Math.Pow(u * u + v * v, 0.25);
                    a = Math.Atan2(v, u) / 2;
                    p.x = r * Math.Cos(a);
                    p.y = r * Math.Sin(a);
                    break;
                // Cubes u + iv; the cases below form the principal cube root and the ModConst-th
                // power and root in the same modulus-and-angle way.
                case CoMode.TOKAKU03:
                    u = p.x;
                    v = p.y;
                    p.x = u * u * u - 3 * u * v * v;
                    p.y = 3 * u * u * v - v * v * v;
                    break;
                case CoMode.TOKAKU04:
                    u = p.x;
                    v = p.y;
                    r = Math.Pow(u * u + v * v, 1.0/6);
                    a = Math.Atan2(v, u) / 3;
                    p.x = r * Math.Cos(a);
                    p.y = r * Math.Sin(a);
                    break;
                case CoMode.TOKAKU05:
                    u = p.x;
                    v = p.y;
                    t = ModConst;
                    r = Math.Pow(u * u + v * v, t / 2);
                    a = t * Math.Atan2(v, u);
                    p.x = r * Math.Cos(a);
                    p.y = r * Math.Sin(a);
                    break;
                // A ModConst of 0 makes the exponent and angle non-finite, which ends in the
                // overflow exception.
                case CoMode.TOKAKU06:
                    u = p.x;
                    v = p.y;
                    t = ModConst;
                    r = Math.Pow(u * u + v * v, 1.0/(2*t));
                    a = Math.Atan2(v, u) / t;
                    p.x = r * Math.Cos(a);
                    p.y = r * Math.Sin(a);
                    break;
                // Reciprocal of u + iv, (u − iv)/(u² + v²). At the origin r is 0 and the result is
                // NaN, so the check below throws.
                case CoMode.TOKAKU07:
                    u = p.x;
                    v = p.y;
                    r = u * u + v * v;
                    p.x = u / r;
                    p.y = -v / r;
                    break;
                // Computes z + 1/z for z = u + iv.
                case CoMode.TOKAKU08:
                    u = p.x;
                    v = p.y;
                    r = u * u + v * v;
                    p.x = u + u / r;
                    p.y = v - v / r;
                    break;

                // Adds ModConst times i·log z to z + 1/z: i·t·(ln|z| + iθ) contributes −tθ to x
                // and t·ln|z| to y.
                case CoMode.TOKAKU09:
                    u = p.x;
                    v = p.y;
                    t = ModConst;
                    r = u * u + v * v;
                    p.x = -t * Math.Atan2(v, u) + u / r + u;
                    p.y = t * Math.Log(r) / 2 - v / r + v;
                    break;

                case CoMode.TOKAKU10:
                    u = p.x;
                    v = p.y;
                    // Half the log of the squared modulus, so x here is ln|z|.
                    p.x = Math.Log(u * u + v * v) / 2;
                    p.y = Math.Atan2(v, u);
                    break;

                // Computes log z + z.
                case CoMode.TOKAKU11:
                    u = p.x;
                    v = p.y;
                    p.x = Math.Log(u * u + v * v) / 2 + u;
                    p.y = Math.Atan2(v, u) + v;
                    break;

                // Computes log(z + t) − log(z − t) with t = ModConst; the next case sums the two
                // logarithms instead.
                case CoMode.TOKAKU12:
                    u = p.x;
                    v = p.y;
                    t = ModConst;
                    p.x = (Math.Log(v * v + (u + t) * (u + t)) - Math.Log(v * v + (u - t) * (u - t))) / 2;
                    p.y = Math.Atan2(v, u + t) - Math.Atan2(v, u - t);
                    break;

                case CoMode.TOKAKU13:
                    u = p.x;
                    v = p.y;
                    t = ModConst;
                    p.x = (Math.Log(v * v + (u + t) * (u + t)) + Math.Log(v * v + (u - t) * (u - t))) / 2;
                    p.y = Math.Atan2(v, u + t) + Math.Atan2(v, u - t);
                    break;

                // Builds a complex square root from s and the 2uv term, shifts it by the point,
                // and then takes an angle and a log modulus. Points where the shifted value
                // reaches the origin make the log infinite.
                case CoMode.TOKAKU14:
                    u = p.x;
                    v = p.y;
                    s = v * v - u * u + 1;
                    a = Math.Atan2(2 * u * v, s) / 2;
                    r = Math.Pow(s * s + 4 * u * u * v * v, 0.25);
                    u = (r * Math.Sin(a) - u);
                    v = (r * Math.Cos(a) - v);
                    p.x = -Math.Atan2(u, v);
                    p.y = -Math.Log(u * u + v * v) / 2;
                    break;
                case CoMode.TOKAKU15:
                    u = p.x;
                    v = p.y;
                    s = v * v - u * u + 1;
                    a = Math.Atan2(2 * u * v, s) / 2;
                    r = Math.Pow(s * s + 4 * u * u * v * v, 0.25);
                    u = (r * Math.Sin(a) + u);
                    v = (r * Math.Cos(a) + v);
                    p.x = Math.Atan2(v, u);
                    p.y = Math.Log(u * u + v * v) / 2;
                    break;
                // The two atan2 terms and the two log terms break down at (0, 1) and (0, −1),
                // where one log argument becomes zero.
                case CoMode.TOKAKU16:
                    u = p.x;
                    v = p.y;
                    p.x = (Math.Atan2(u, v + 1) + Math.Atan2(u, 1 - v)) / 2;
                    p.y = (Math.Log((v + 1)*(v + 1) + u * u) - Math.Log((1 - v)*(1 - v) + u * u)) / 4;
                    break;
                case CoMode.TOKAKU17:
                    u = p.x;
                    v = p.y;
                    p.x = (Math.Log(v * v + (u + 1)*(u + 1)) - Math.Log(v * v + (1 - u)*(1 - u))) / 4;
                    p.y = (Math.Atan2(v, u + 1) + Math.Atan2(v, 1 - u)) / 2;
                    break;
            }
            // Any non-finite coordinate, from overflow, a zero divisor or a log of zero, raises an
            // exception instead of letting the bad point pass on to later steps.
            if (double.IsInfinity(p.x) || double.IsNaN(p.x)
                || double.IsInfinity(p.y) || double.IsNaN(p.y)
                || double.IsInfinity(p.z) || double.IsNaN(p.z))
                throw new System.Exception("オーバーフロー");
        }

        /// <summary>
        /// 点変換に使う非線形の座標変換モードを表す列挙型
        /// </summary>
        public enum CoMode
        {
            /// <summary>
            /// なし
            /// </summary>
            DEFAULT,
            CYLINDER,
            SPHERE,
            LATH,
            HOUBUTSU_CHUU,
            DAEN_CHUU,
            KAITEN_HOUBUTSU,
            HENCHOU_DAEN,
            HENPEI_DAEN,
            SOUKYOKU,
            ENKAN,
            TOKAKU01,
            TOKAKU02,
            TOKAKU03,
            TOKAKU04,
            TOKAKU05,
            TOKAKU06,
            TOKAKU07,
            TOKAKU08,
            TOKAKU09,
            TOKAKU10,
            TOKAKU11,
            TOKAKU12,
            TOKAKU13,
            TOKAKU14,
            TOKAKU15,
            TOKAKU16,
            TOKAKU17,
            /// <summary>
            /// 変換モード数
            /// </summary>
            MAXCOUNT
        }
        #endregion

        /// <summary>
        /// 式の評価器を作る
        /// </summary>
        /// <param name="s">式の文字列</param>
        public Expr(string s)
        {
            // Compiles at once. When valid is false, errmsg holds the reason and Inter must not be
            // called.
            source = s;
            valid = Translate();
        }

        /// <summary>
        /// クラスの初期化
        /// </summary>
        /// <remarks>1点を持つ点列だけを用意する。外部から 必要な数にできる</remarks>
        static Expr()
        {
            // Gives the scale factor a neutral value, so modes that use ModConst work unscaled
            // until a caller sets it.
            ModConst = 1;
            // Time-seeded until MakeLine or MakePlane reseeds it, so RAND works in any formula.
            makeRand(0);
            // Starts the list with two one-point entries, so GetPointArray(0) and GetPointArray(1)
            // succeed before anything is stored.
            PointsArray = new List<p3d[]>();
            {
                int i;
                for (i = 0; i < PointsArrayDEFCOUNT; i++)
                {
                    PointsArray.Add(new p3d[1] { new p3d() });
                }
            }
            TempVar = new double[TEMPCOUNT];
            {
                int i;
                for (i = 0; i < TEMPCOUNT; i++)
                {
                    TempVar[i] = 0;
                }
            }
        }



        /// <summary>
        /// 式の中間表現を求める
        /// </summary>
        /// <returns></returns>
        private bool Translate()
        {
            // Lexing comes first; its failure stops the process before parsing and its message
            // becomes errmsg.
            token = new Token(source);
            if (!token.valid)
            {
                errmsg = token.errmsg;
                return false;
            }

            // Parses the token list into operations; a parser error message likewise becomes
            // errmsg.
            icode = new ICode(token.obj);
            if (!icode.validf)
            {
                errmsg = icode.errmsg;
                return false;
            }
            return true;
        }

        /// <summary>
        /// 中間表現を解釈して算出値を求める。
        /// </summary>
        /// <returns></returns>
        public double Inter()
        {
            // A new stack for each call keeps evaluations independent; only the static arrays
            // carry state between them.
            Stack<double> s = new Stack<double>();
            foreach (Op o in icode.obj)
            {
                // Each operation works on the shared stack, and the loop stops at the first Eval
                // that returns false.
                if (!o.Eval(s)) break;
            }
            // The value left on top is the result; popping an empty stack throws
            // InvalidOperationException.
            return s.Pop();
        }
    } // Expr
}
