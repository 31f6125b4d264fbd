// p4d.cs
// 4D Point & Vector
using System;

namespace ExprLn
{
	/// <summary>
	/// Four-component point or vector. Operators and plainly named methods return new instances,
	/// while methods ending in Q change this instance in place.
	/// </summary>
	public class p4d
	{
		public double x, y, z, w;

		// 定義
		public p4d(){
			Set();
		}
		public p4d(double x, double y, double z, double w){
			Set(x,y,z,w);
		}
		public p4d(double [] s){
			Set(s);
		}
		public p4d(p4d s){
			Set(s);
		}
		public p4d(double val){
			Set(val);
		}
		public p4d(p3d s,double w){
			Set(s,w);
			this.x = s.x;
			this.y = s.y;
			this.z = s.z;
			this.w = w;
		}

		/// <summary>
		/// Built from a p3d, w becomes 0; the (p3d, double) constructor supplies another w.
		/// </summary>
		public p4d(p3d s){
			Set(s);
			this.x = s.x;
			this.y = s.y;
			this.z = s.z;
			this.w = 0;
		}

		// 配列処理
		public static p4d[] ArrayFromXYZWs(double[] xs,double[] ys,double[] zs,double[] ws){
			// The length is taken from xs; ys, zs and ws must be at least as long or indexing
			// throws.
			var arr = new p4d[xs.Length];
			for(var i=0;i<xs.Length;i++){
				arr[i] = new p4d(xs[i],ys[i],zs[i],ws[i]);
			}
			return arr;
		}

		/// <summary>
		/// Returns four equal-length arrays in x, y, z, w order, the reverse of ArrayFromXYZWs.
		/// </summary>
		public static double[][] ArraytoXYZs(p4d[] src){
			var xs= new double[src.Length];
			var ys= new double[src.Length];
			var zs= new double[src.Length];
			var ws= new double[src.Length];
			for(var i=0;i<src.Length;i++){
				var p=src[i];
				xs[i] = p.x;
				ys[i] = p.y;
				zs[i] = p.z;
				ws[i] = p.w;
			}

			var ret=new double[4][];
			ret[0]=xs;
			ret[1]=ys;
			ret[2]=zs;
			ret[3]=ws;

			return ret;
		}

		public static double[] ArraytoXs(p4d[] src){
			var xs= new double[src.Length];
			for(var i=0;i<src.Length;i++){
				xs[i] = src[i].x;
			}
			return xs;

		}

		public static double[] ArraytoYs(p4d[] src){
			var xs= new double[src.Length];
			for(var i=0;i<src.Length;i++){
				xs[i] = src[i].y;
			}
			return xs;

		}

		public static double[] ArraytoZs(p4d[] src){
			var xs= new double[src.Length];
			for(var i=0;i<src.Length;i++){
				xs[i] = src[i].z;
			}
			return xs;

		}

		public static double[] ArraytoWs(p4d[] src){
			var xs= new double[src.Length];
			for(var i=0;i<src.Length;i++){
				xs[i] = src[i].w;
			}
			return xs;

		}


		// 演算

		public static p4d operator + (p4d s){
			return new p4d(s);
		}

		public static p4d operator - (p4d s){
			return new p4d(-s.x,-s.y,-s.z,-s.w);
		}

		/// <summary>
		/// The scalar is added to every component, so (1,2,3,4)+1 gives (2,3,4,5).
		/// </summary>
		public static p4d operator + (p4d s,double k){
			return new p4d(s.x + k, s.y + k, s.z + k, s.w + k);
		}

		public static p4d operator + (double k,p4d s){
			return new p4d(k + s.x, k + s.y, k + s.z , k + s.w );
		}

		public static p4d operator + (p4d s1,p4d s2){
			return new p4d(s1.x + s2.x, s1.y + s2.y, s1.z + s2.z , s1.w + s2.w );
		}

		public static p4d operator - (p4d s,double k){
			return new p4d(s.x - k, s.y - k, s.z - k, s.w - k);
		}

		public static p4d operator - (p4d s1,p4d s2){
			return new p4d(s1.x - s2.x, s1.y - s2.y, s1.z - s2.z , s1.w - s2.w );
		}

		public static p4d operator * (p4d s,double k){
			return new p4d(s.x * k, s.y * k, s.z * k,s.w * k);
		}

		public static p4d operator * (double k,p4d s){
			return new p4d(k * s.x, k * s.y, k * s.z , k * s.w );
		}

		/// <summary>
		/// Dividing by zero follows double rules and gives infinities or NaN, not an exception.
		/// </summary>
		public static p4d operator / (p4d s,double k){
			return new p4d(s.x / k, s.y / k, s.z / k, s.w / k);
		}

		// array access

		public double this[int index]{
			// Indexes 0 to 3 map to x, y, z and w; any other index reads as 0, and writes to it
			// are ignored.
			get{
				switch(index){
				case 0:
					return x;
				case 1:
					return y;
				case 2:
					return z;
				case 3:
					return w;
				default:
					return 0;
				}
			}

			set{
				switch(index){
				case 0:
					x = value;
					break;
				case 1:
					y = value;
					break;
				case 2:
					z=value;
					break;
				case 3:
					w = value;
					break;
				default:
					break;
				}
			}

		}

		public p4d Negate(){
			return -this;
		}

		public p4d Add(double k){
			return this + k;
		}

		public p4d Add(p4d p){
			return this + p;
		}

		public p4d Sub(double k){
			return this - k;
		}

		public p4d Sub(p4d p){
			return this - p;
		}

		public p4d Mul(double k){
			return this * k;
		}

		public p4d Div(double k){
			return this / k;
		}

		public double DotProuct(p4d p){
			return this.x * p.x + this.y * p.y + this.z * p.z + this.w * p.w;
		}

		/// <summary>
		/// Euclidean length over all four components, w included.
		/// </summary>
		public double Abs(){
			return Math.Sqrt(x*x+y*y+z*z+w*w);
		}

		public double Abs2(){
			return x*x+y*y+z*z+w*w;
		}

		/// <summary>
		/// For (3,0,4,0) the length is 5 and the result is (0.6,0,0.8,0); a zero vector gives NaN
		/// components.
		/// </summary>
		public p4d Norm(){
			return this / Abs();
		}

		// 定義を操作
		public void Set(double x,double y,double z,double w){
			this.x=x;
			this.y=y;
			this.z=z;
			this.w=w;
		}

		/// <summary>
		/// s needs at least four entries, read as x, y, z and w.
		/// </summary>
		public void Set(double[] s){
			this.x=s[0];
			this.y=s[1];
			this.z=s[2];
			this.w=s[3];
		}

		public void Set(p4d p){
			this.x=p.x;
			this.y=p.y;
			this.z=p.z;
			this.w=p.w;
		}

		public void Set(p3d p,double w){
			x = p.x;
			y = p.y;
			z = p.z;
			this.w = w;
		}

		public void Set(p3d p){
			x = p.x;
			y = p.y;
			z = p.z;
			w = 0;
		}

		public void Set(double k){
			this.x=this.y=this.z=this.w=k;
		}

		public void Set(){
			this.x=this.y=this.z=this.w=0;
		}

		// 演算処理
		public void NegateQ(){
			x = -x; y = -y; z = -z; w = -w;
		}

		public void AddQ(double k){
			x += k; y += k; z += k; w += k;
		}

		public void AddQ(p4d p){
			x += p.x; y += p.y; z += p.z; w+=p.w;
		}

		public void SubQ(double k){
			x-=k; y-=k; z-=k; w-=k;
		}

		public void SubQ(p4d p){
			x -= p.x; y -= p.y; z -= p.z; w -= p.w;
		}

		public void MulQ(double k){
			x *= k; y *= k; z *= k; w*=k;
		}

		public void DivQ(double k){
			x /= k; y /= k; z /= k; w /= k;
		}

		/// <summary>
		/// The length is computed once before dividing; recomputing it after x changed would give
		/// the later components a different divisor.
		/// </summary>
		public void NormQ(){
			double abs = Abs();
			x /= abs;
			y /= abs;
			z /= abs;
			w /= abs;
		}

		public double[]ToArray(){
			double[] arr = new double[4];
			arr[0] = x;
			arr[1] = y;
			arr[2] = z;
			arr[3] = w;
			return arr;
		}

		public p4d MidPoint(p4d s){
			return new p4d((x + s.x)/2,(y + s.y)/2,(z + s.z)/2,(w + s.w)/2);
		}

		/// <summary>
		/// Euclidean distance to s; Det2 returns its square without the square root.
		/// </summary>
		public double Det(p4d s){
			return Math.Sqrt((x - s.x) * (x - s.x) + (y - s.y) * (y - s.y) + (z - s.z) * (z - s.z) + (w - s.w) * (w - s.w));
		}

		public double Det2(p4d s){
			return (x - s.x) * (x - s.x) + (y - s.y) * (y - s.y) + (z - s.z) * (z - s.z) + (w - s.w) * (w - s.w);
		}
	}
}
