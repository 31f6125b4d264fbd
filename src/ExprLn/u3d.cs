/*
 * Holds three axis vectors, copied from given axes or derived from x and y directions, and passes
 * itself to Trn3d to build rotation and local matrices.
 */
namespace ExprLn
{
	class u3d
	{
		public p3d ux, uy, uz;

		public u3d(p3d ux, p3d uy, p3d uz) {
			Set (ux, uy, uz);
		}

		public u3d(u3d s){
			Set (s);
		}

		public u3d(p3d vecx, p3d vecy) {
			Set (vecx, vecy);
		}

		public void Set(p3d ux, p3d uy, p3d uz) {
			this.ux = new p3d(ux);
			this.uy = new p3d(uy);
			this.uz = new p3d(uz);
		}

		public void Set(u3d s) {
			ux = new p3d (s.ux);
			uy = new p3d (s.uy);
			uz = new p3d (s.uz);
		}

		// x軸とy軸がベクトル化されているもの
		public void Set(p3d vecx, p3d vecy) {
			// uz must be derived before uy, which is rebuilt from uz and ux, so the stored uy
			// generally differs from vecy.
			ux = vecx.Norm ();
			uz = (ux * vecy).Norm ();
			uy = (uz * ux).Norm ();
		}

		public m4d RotU() {
			return Trn3d.MakeRotU (this);
		}
		public m4d CoRotU() {
			return Trn3d.MakeCoRotU (this);
		}
		public m4d LocalMat(p3d org) {
			return Trn3d.MakeLocalMat (org, this);
		}
		public m4d CoLocalMat(p3d org) {
			return Trn3d.MakeCoLocalMat (org, this);
		}
	}
}
