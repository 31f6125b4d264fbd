/*
 * Defines mutable 2D and 3D vector types with public coordinate fields. The operators and the
 * plain-named methods return new instances and leave their operands untouched, while the
 * Q-suffixed methods change the instance in place. Static helpers convert between arrays of points
 * and parallel per-coordinate arrays. Converting a p3d to a p2d drops z, and a p2d becomes a p3d
 * with z set to 0 unless a z is given; a p3d also copies x, y and z from a p4d.
 */
using System;

namespace ExprLn
{
	public class p2d
	{
		public double x;
		public double y;

		public p2d()
		{
			Set();
		}

		public p2d(double x, double y)
		{
			Set(x, y);
		}

		public p2d(double[] s)
		{
			Set(s);
		}

		public p2d(p2d s)
		{
			Set(s);
		}

		public p2d(double val)
		{
			Set(val);
		}

		public p2d(p3d s)
		{
			Set(s);
		}

		/// <summary>
		/// The result's length follows xs; ys must be at least as long, or indexing throws, and any
		/// extra ys entries are ignored.
		/// </summary>
		public static p2d[] ArrayFromXYZs(double[] xs, double[] ys)
		{
			var array = new p2d[xs.Length];
			for (var i = 0; i < xs.Length; i++) {
				array[i] = new p2d(xs[i], ys[i]);
			}
			return array;
		}

		/// <summary>
		/// Returns two parallel arrays: index 0 holds every x and index 1 holds every y, in source
		/// order.
		/// </summary>
		public static double[][] ArraytoXYs(p2d[] src)
		{
			double[][] array;
			double[] xs, ys;
			int i;
			int n = src.Length;
			xs = new double[n];
			ys = new double[n];
			for (i = 0; i < n; i++) {
				var p = src[i];
				xs[i] = p.x;
				ys[i] = p.y;
			}
			array = new double[2][];
			array[0] = xs;
			array[1] = ys;
			return array;
		}

		public static double[] ArraytoXs(p2d[] src)
		{
			double[] data;
			int i;
			int n = src.Length;
			data = new double[n];
			for (i = 0; i < n; i++) {
				data[i] = src[i].x;
			}
			return data;
		}

		public static double[] ArraytoYs(p2d[] src)
		{
			double[] data;
			int i;
			int n = src.Length;
			data = new double[n];
			for (i = 0; i < n; i++) {
				data[i] = src[i].y;
			}
			return data;
		}

		// ベクトルクラスの算術演算の定義
		public static p2d operator +(p2d s)
		{
			// Unary plus returns a new copy rather than s itself, so changing the result leaves s
			// as it was.
			return new p2d(s);
		}

		public static p2d operator -(p2d s)
		{
			return new p2d(-s.x, -s.y);
		}

		public static p2d operator +(p2d s, double k)
		{
			return new p2d(s.x + k, s.y + k);
		}

		public static p2d operator +(double k, p2d s)
		{
			return new p2d(k + s.x, k + s.y);
		}

		public static p2d operator +(p2d s1, p2d s2)
		{
			return new p2d(s1.x + s2.x, s1.y + s2.y);
		}

		public static p2d operator -(p2d s, double k)
		{
			return new p2d(s.x - k, s.y - k);
		}

		public static p2d operator -(p2d s1, p2d s2)
		{
			return new p2d(s1.x - s2.x, s1.y - s2.y);
		}

		public static p2d operator *(p2d s, double k)
		{
			return new p2d(s.x * k, s.y * k);
		}

		public static p2d operator *(double k, p2d s)
		{
			return new p2d(k * s.x, k * s.y);
		}

		/// <summary>
		/// Multiplying two p2d gives the scalar 2D cross product, not the dot product. For example,
		/// (1,0)*(0,1) = 1, and swapping the operands flips the sign. DotProuct gives the dot
		/// product.
		/// </summary>
		public static double operator *(p2d s1, p2d s2)
		{
			return s1.x * s2.y - s1.y * s2.x;
		}

		public static p2d operator /(p2d s, double k)
		{
			return new p2d(s.x / k, s.y / k);
		}
		/// <summary>
		/// Index 0 is x and index 1 is y. Any other index reads as 0, and writes to it are ignored.
		/// </summary>
		public double this[int index]
		{
			get
			{
				switch (index) {
				case 0:		return x;
				case 1:		return y;
				}
				return 0;
			}
			set
			{
				switch (index) {
				case 0:		x = value; break;
				case 1:		y = value; break;
				}
			}
		}

		public p2d Negate()
		{
			return -this;
		}

		public p2d Add(double k)
		{
			return this + k;
		}

		public p2d Add(p2d p)
		{
			return this + p;
		}

		public p2d Sub(double k)
		{
			return this - k;
		}

		public p2d Sub(p2d p)
		{
			return this - p;
		}

		public p2d Mul(double k)
		{
			return this * k;
		}

		/// <summary>
		/// Returns the scalar cross product through operator *, not a vector.
		/// </summary>
		public double Product(p2d p)
		{
			return this * p;
		}

		public p2d Div(double k)
		{
			return this / k;
		}

		public double DotProuct(p2d p)
		{
			return x * p.x + y * p.y;
		}

		public double Abs()
		{
			return Math.Sqrt(x * x + y * y);
		}

		public double Abs2()
		{
			return x * x + y * y;
		}

		public p2d Norm()
		{
			// A zero vector divides 0 by 0 here and gives NaN components.
			return this / (Abs());
		}

		public void Set(double x, double y)
		{
			this.x = x;
			this.y = y;	
		}

		public void Set(p2d p)
		{
			this.x = p.x; 
			this.y = p.y;
		}

		public void Set(p3d s)
		{
			this.x = s.x;
			this.y = s.y;
		}

		/// <summary>
		/// Reads only s[0] and s[1]; a shorter array throws, and extra entries are ignored.
		/// </summary>
		public void Set(double[] s)
		{
			x = s[0];
			y = s[1];
		}

		public void Set(double k)
		{
			x = y = k;
		}

		public void Set()
		{
			x = y = 0;
		}

		public void NegateQ()
		{
			x = -x; y = -y;
		}

		public void AddQ(double k)
		{
			x += k; y += k;
		}

		public void AddQ(p2d p)
		{
			x += p.x; y += p.y;
		}

		public void SubQ(double k)
		{
			x -= k; y -= k;
		}

		public void SubQ(p2d p)
		{
			x -= p.x; y -= p.y;
		}

		public void MulQ(double k)
		{
			x *= k; y *= k;
		}

		public void DivQ(double k)
		{
			x /= k; y /= k;
		}

		/// <summary>
		/// The length is taken once before both divisions, so y is divided by the original length
		/// and not by one already changed after x was scaled.
		/// </summary>
		public void NormQ()
		{
			var abs = Abs();
			x /= abs;
			y /= abs;
		}

		public double[] ToArray()
		{
			double[] dst = new double[2];
			dst[0] = x;
			dst[1] = y;
			return dst;
		}

		public p2d MidPoint(p2d s)
		{
			return new p2d((x + s.x) / 2.0, (y + s.y) / 2.0);
		}

		/// <summary>
		/// Returns the Euclidean distance to s despite its name; Det2 is the same without the
		/// square root. For example, (0,0) to (3,4) gives 5 from Det and 25 from Det2.
		/// </summary>
		public double Det(p2d s)
		{
			return Math.Sqrt((x - s.x) * (x - s.x) + (y - s.y) * (y - s.y));
		}

		public double Det2(p2d s)
		{
			return (x - s.x) * (x - s.x) + (y - s.y) * (y - s.y);
		}
	}

	public class p3d
	{
		public double x;
		public double y;
		public double z;

		public p3d()
		{
			Set();
		}

		public p3d(double x, double y, double z)
		{
			Set(x, y, z);
		}

		public p3d(double[] s)
		{
			Set(s);
		}

		public p3d(p3d s)
		{
			Set(s);
		}

		public p3d(double val)
		{
			Set(val);
		}

		public p3d(p4d s)
		{
			Set(s);
		}

		public p3d(p2d s, double z)
		{
			Set(s, z);
		}

		public p3d(p2d s)
		{
			Set(s);
		}

		/// <summary>
		/// The result's length follows xs; ys and zs must each be at least as long, or indexing
		/// throws.
		/// </summary>
		public static p3d[] ArrayFromXYZs(double[] xs, double[] ys, double[] zs)
		{
			var array = new p3d[xs.Length];
			for (var i = 0; i < xs.Length; i++) {
				array[i] = new p3d(xs[i], ys[i], zs[i]);
			}
			return array;
		}

		public static double[][] ArraytoXYZs(p3d[] src)
		{
			double[][] array;
			double[] xs, ys, zs;
			int i;
			int n = src.Length;
			xs = new double[n];
			ys = new double[n];
			zs = new double[n];
			for (i = 0; i < n; i++) {
				var p = src[i];
				xs[i] = p.x;
				ys[i] = p.y;
				zs[i] = p.z;
			}
			array = new double[3][];
			array[0] = xs;
			array[1] = ys;
			array[2] = zs;
			return array;
		}

		/// <summary>
		/// Splits the points like the overload above, but into out parameters instead of a wrapping
		/// jagged array.
		/// </summary>
		public static void ArraytoXYZs(p3d[] src, out double[] xs, out double[] ys, out double[] zs)
		{
			int i;
			int n = src.Length;
			xs = new double[n];
			ys = new double[n];
			zs = new double[n];
			for (i = 0; i < n; i++) {
				var p = src[i];
				xs[i] = p.x;
				ys[i] = p.y;
				zs[i] = p.z;
			}
		}

		public static double[] ArraytoXs(p3d[] src)
		{
			double[] data;
			int i;
			int n = src.Length;
			data = new double[n];
			for (i = 0; i < n; i++) {
				data[i] = src[i].x;
			}
			return data;
		}

		public static double[] ArraytoYs(p3d[] src)
		{
			double[] data;
			int i;
			int n = src.Length;
			data = new double[n];
			for (i = 0; i < n; i++) {
				data[i] = src[i].y;
			}
			return data;
		}

		public static double[] ArraytoZs(p3d[] src)
		{
			double[] data;
			int i;
			int n = src.Length;
			data = new double[n];
			for (i = 0; i < n; i++) {
				data[i] = src[i].z;
			}
			return data;
		}

		// ベクトルクラスの演算の定義
		public static p3d operator +(p3d s)
		{
			return new p3d(s);
		}

		public static p3d operator -(p3d s)
		{
			return new p3d(-s.x, -s.y, -s.z);
		}

		public static p3d operator +(p3d s, double k)
		{
			return new p3d(s.x + k, s.y + k, s.z + k);
		}

		public static p3d operator +(double k, p3d s)
		{
			return new p3d(k + s.x, k + s.y, k + s.z);
		}

		public static p3d operator +(p3d s1, p3d s2)
		{
			return new p3d(s1.x + s2.x, s1.y + s2.y, s1.z + s2.z);
		}

		public static p3d operator -(p3d s, double k)
		{
			return new p3d(s.x - k, s.y - k, s.z - k);
		}

		public static p3d operator -(p3d s1, p3d s2)
		{
			return new p3d(s1.x - s2.x, s1.y - s2.y, s1.z - s2.z);
		}

		public static p3d operator *(p3d s, double k)
		{
			return new p3d(s.x * k, s.y * k, s.z * k);
		}

		public static p3d operator *(double k, p3d s)
		{
			return new p3d(k * s.x, k * s.y, k * s.z);
		}

		/// <summary>
		/// Two p3d multiplied give the cross-product vector. For example, (1,0,0)*(0,1,0) =
		/// (0,0,1), and swapping the operands negates the result.
		/// </summary>
		public static p3d operator *(p3d s1, p3d s2)
		{
			return new p3d(s1.y * s2.z - s1.z * s2.y, s1.z * s2.x - s1.x * s2.z, s1.x * s2.y - s1.y * s2.x);
		}

		public static p3d operator /(p3d s, double k)
		{
			return new p3d(s.x / k, s.y / k, s.z / k);
		}
		/// <summary>
		/// Indices 0, 1 and 2 map to x, y and z. Any other index reads as 0, and writes to it are
		/// ignored.
		/// </summary>
		public double this[int index]
		{
			get
			{
				switch (index) {
				case 0:		return x;
				case 1:		return y;
				case 2:		return z;
				}
				return 0;
			}
			set
			{
				switch (index) {
				case 0:		x = value; break;
				case 1:		y = value; break;
				case 2:		z = value; break;
				}
			}
		}

		public p3d Negate()
		{
			return -this;
		}

		public p3d Add(double k)
		{
			return this + k;
		}

		public p3d Add(p3d p)
		{
			return this + p;
		}

		public p3d Sub(double k)
		{
			return this - k;
		}

		public p3d Sub(p3d p)
		{
			return this - p;
		}

		public p3d Mul(double k)
		{
			return this * k;
		}

		/// <summary>
		/// Returns the cross-product vector from operator *, not a scalar.
		/// </summary>
		public p3d Product(p3d p)
		{
			return this * p;
		}

		public p3d Div(double k)
		{
			return this / k;
		}

		public double DotProuct(p3d p)
		{
			return x * p.x + y * p.y + z * p.z;
		}

		public double Abs()
		{
			return Math.Sqrt(x * x + y * y + z * z);
		}

		public double Abs2()
		{
			return x * x + y * y + z * z;
		}

		public p3d Norm()
		{
			return this / (Abs());
		}

		public void Set(double x, double y, double z)
		{
			this.x = x;
			this.y = y;	
			this.z = z;
		}

		public void Set(p3d p)
		{
			this.x = p.x; 
			this.y = p.y; 
			this.z = p.z;
		}

		public void Set(p4d s)
		{
			x = s.x;
			y = s.y;
			z = s.z;
		}

		public void Set(p2d s, double z)
		{
			this.x = s.x;
			this.y = s.y;
			this.z = z;
		}

		/// <summary>
		/// Resets z to 0, so a p3d refilled through this overload loses its previous z.
		/// </summary>
		public void Set(p2d s)
		{
			this.x = s.x;
			this.y = s.y;
			this.z = 0;
		}

		public void Set(double[] s)
		{
			x = s[0];
			y = s[1];
			z = s[2];
		}

		public void Set(double k)
		{
			x = y = z = k;
		}

		public void Set()
		{
			x = y = z = 0;
		}

		public void NegateQ()
		{
			x = -x; y = -y; z = -z;
		}

		public void AddQ(double k)
		{
			x += k; y += k; z += k;
		}

		public void AddQ(p3d p)
		{
			x += p.x; y += p.y; z += p.z;
		}

		public void SubQ(double k)
		{
			x -= k; y -= k; z -= k;
		}

		public void SubQ(p3d p)
		{
			x -= p.x; y -= p.y; z -= p.z;
		}

		public void MulQ(double k)
		{
			x *= k; y *= k; z *= k;
		}

		public void ProductQ(p3d p)
		{
			// All three arguments are computed from the old x, y and z before Set writes any of
			// them, so the in-place cross product never mixes updated and old components.
			this.Set(this.y * p.z - this.z * p.y, this.z * p.x - this.x * p.z, this.x * p.y - this.y * p.x);
		}

		public void DivQ(double k)
		{
			x /= k; y /= k; z /= k;
		}

		/// <summary>
		/// As in p2d.NormQ, the length is taken once before scaling, and a zero vector turns into
		/// NaN components.
		/// </summary>
		public void NormQ()
		{
			double abs = Abs();
			x /= abs;
			y /= abs;
			z /= abs;
		}

		public double[] ToArray()
		{
			double[] dst = new double[3];
			dst[0] = x;
			dst[1] = y;
			dst[2] = z;
			return dst;
		}

		public p3d MidPoint(p3d s)
		{
			return new p3d((x + s.x) / 2.0, (y + s.y) / 2.0, (z + s.z) / 2.0);
		}

		/// <summary>
		/// Distance to s in 3D; Det2 returns the squared distance, which skips the square root when
		/// only comparing distances.
		/// </summary>
		public double Det(p3d s)
		{
			return Math.Sqrt((x - s.x) * (x - s.x) + (y - s.y) * (y - s.y) + (z - s.z) * (z - s.z));
		}

		public double Det2(p3d s)
		{
			return (x - s.x) * (x - s.x) + (y - s.y) * (y - s.y) + (z - s.z) * (z - s.z);
		}
	}
}
