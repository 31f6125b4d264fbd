/*
 * Holds a local frame as an origin plus a u3d axis set and asks Trn3d to build its local and
 * co-local matrices. Each Set stores newly constructed objects instead of the caller's references.
 */
namespace ExprLn
{
	class co3d
	{
		public p3d org;
		public u3d u;

		// 定義
		public co3d(p3d org, p3d ux, p3d uy, p3d uz) {
			Set (org, ux, uy, uz);
		}

		public co3d(p3d org, u3d usys) {
			Set (org, usys);
		}

		public co3d(co3d s) {
			Set (s);
		}

		// p0=原点 p1=(1,0,0)へ移動するベクトル p2=(0,1,0)へ移動するベクトル
		public co3d(p3d p0, p3d p1, p3d p2) {
			Set (p0, p1, p2);
		}

		// 定義操作
		public void Set(p3d org, p3d ux, p3d uy, p3d uz) {
			this.org = new p3d (org);
			u = new u3d(ux,uy,uz);
		}

		public void Set(p3d org, u3d usys) {
			this.org = new p3d (org);
			u = new u3d (usys);
		}

		public void Set(co3d s) {
			this.org = new p3d (s.org);
			u = new u3d (s.u);
		}

		// 原点、x軸、y軸
		public void Set(p3d p0, p3d p1, p3d p2) {
			// The x direction comes from p1-p0; p2-p0 only steers the other two axes, which u3d
			// derives.
			this.org = new p3d(p0);

			var a = p1 - p0;
			var b = p2 - p0;

			u = new u3d (a, b);
		}

		public m4d LocalMat() {
			return Trn3d.MakeLocalMat (org, u);
		}

		public m4d CoLocalMat() {
			return Trn3d.MakeCoLocalMat (org, u);
		}
	}
}
