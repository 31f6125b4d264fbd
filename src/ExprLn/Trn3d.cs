//変換行列を作る 拡張3次元ベクトルからベクトル
// Trn3d.cs

using System;

namespace ExprLn
{
/// <summary>
/// Builders for 4x4 transforms. Translation sits in the last column, so the matrices apply to
/// column vectors whose fourth component is 1.
/// </summary>
class Trn3d
{
	// シフト変換を作る
	public static m4d MakeTransXYZ(double x, double y, double z)
	{
		// Only e03, e13 and e23 are written here; they hold the offset that multiplies the fourth
		// component of a column vector.
		var ret = new m4d();
		ret.e03 = x;
		ret.e13 = y;
		ret.e23 = z;
		return ret;
	}

	public static m4d MakeTransXYZ(p3d p)
	{
		return MakeTransXYZ(p.x, p.y, p.z);
	}

	// 拡大を作る
	public static m4d MakeScaleXYZ(double x, double y, double z)
	{
		var ret = new m4d();
		ret.e00 = x;
		ret.e11 = y;
		ret.e22 = z;
		return ret;
	}

	public static m4d MakeScaleXYZ(p3d p)
	{
		return MakeScaleXYZ(p.x, p.y, p.z);
	}
	
	// X軸回転
	public static m4d MakeRotXSC(double sval, double cval)
	{
		// With the sine and cosine of 90 degrees, row 2 picks up sval times y, so (0,1,0) maps to
		// (0,0,1).
		var mat = new m4d();
		mat.e11 = cval;
		mat.e12 = -sval;
		mat.e21 = sval;
		mat.e22 = cval;
		
		return mat;
	}

	public static m4d MakeRotXrad(double rad)
	{
		return MakeRotXSC(Math.Sin(rad), Math.Cos(rad));
	}
	
	public static m4d MakeRotXdeg(double deg)
	{
		return MakeRotXrad(deg2rad(deg));
	}

	// Y軸回転
	public static m4d MakeRotYSC(double sval, double cval)
	{
		// The sine signs sit the other way round from X and Z: with 90 degrees, (0,0,1) maps to
		// (1,0,0), keeping the z-to-x order.
		var mat = new m4d();
		mat.e00 = cval;
		mat.e02 = sval;
		mat.e20 = -sval;
		mat.e22 = cval;
		
		return mat;
	}

	public static m4d MakeRotYrad(double rad)
	{
		return MakeRotYSC(Math.Sin(rad), Math.Cos(rad));
	}
	
	public static m4d MakeRotYdeg(double deg)
	{
		return MakeRotYrad(deg2rad(deg));
	}

	// Z軸回転
	public static m4d MakeRotZSC(double sval, double cval)
	{
		// With 90 degrees, (1,0,0) maps to (0,1,0).
		var mat = new m4d();
		mat.e00 = cval;
		mat.e01 = -sval;
		mat.e10 = sval;
		mat.e11 = cval;

		return mat;
	}

	public static m4d MakeRotZrad(double rad)
	{
		return MakeRotZSC(Math.Sin(rad), Math.Cos(rad));
	}
	
	public static m4d MakeRotZdeg(double deg)
	{
		return MakeRotZrad(deg2rad(deg));
	}

	// 任意のベクトルで回転

	public static m4d MakeRotSC(p3d s,double sval, double cval){
		// Rotation about axis s; the diagonal terms such as vx2 + (1-vx2)*cval assume s has unit
		// length and that sval and cval belong to one angle, otherwise the matrix is not a pure
		// rotation.
		double vx = s.x;
		double vy = s.y;
		double vz = s.z;

		double vx2 = vx*vx;
		double vxy = vx*vy;
		double vxz = vx*vz;

		double vy2 = vy*vy;
		double vyz = vy*vz;

		double vz2 = vz*vz;

		// rcos is 1 - cos, the weight given to each product of two axis components.
		double rcos = 1 - cval;

		double vxsin = vx*sval;
		double vysin = vy*sval;
		double vzsin = vz*sval;

		return new m4d(vx2 + (1-vx2)*cval , vxy * rcos - vzsin , vxz * rcos + vysin, 0,
				vxy * rcos + vzsin, vy2 + (1-vy2) * cval , vyz * rcos - vxsin , 0,
				vxz * rcos - vysin , vyz * rcos + vxsin , vz2 + (1-vz2) * cval , 0 , 
				0 , 0 , 0 , 1 );
	}

	public static m4d MakeRotRad(p3d s, double rad){
		return MakeRotSC(s, Math.Sin (rad), Math.Cos (rad));
	}

	public static m4d MakeRotDeg(p3d s, double deg){
		return MakeRotRad(s, deg2rad (deg));
	}

	// 半時計周りのベクトル系では正順のもの

	public static m4d MakeRotU(p3d ux, p3d uy, p3d uz) {
		// Axes go in as columns, so the local unit x, y and z vectors map to ux, uy and uz.
		return new m4d(ux.x , uy.x , uz.x , 0,
					ux.y , uy.y , uz.y , 0,
					ux.z , uy.z , uz.z , 0,
					0 , 0 , 0 , 1);
	}

	public static m4d MakeRotU(u3d u){
		return MakeRotU (u.ux, u.uy, u.uz);
	}

	// 臨時用
	public static m4d MakeCoRotU(p3d ux, p3d uy, p3d uz) {
		// The same axes go in as rows, the transpose of MakeRotU, which undoes it when the axes
		// are orthonormal.
		return new m4d( ux.x , ux.y , ux.z , 0,
					uy.x , uy.y , uy.z , 0,
					uz.x , uz.y , uz.z , 0,
					0 , 0 , 0 , 1);
	}

	public static m4d MakeCoRotU(u3d u){
		return MakeCoRotU (u.ux, u.uy, u.uz);
	}

	public static m4d MakeLocalMat(p3d org,u3d u){
		// Rotates first, then moves to org: local point to parent.
		return MakeTransXYZ (org) * MakeRotU (u);
	}

	public static m4d MakeCoLocalMat(p3d org,u3d u){
		// Moves by -org first, then rotates: parent point to local, the inverse of MakeLocalMat
		// for orthonormal axes.
		return MakeCoRotU (u) * MakeTransXYZ (-org.x, -org.y, -org.z);
	}

	// 度からラジアンへ変換
	private static double deg2rad(double deg)
	{
		// For example, 180 degrees gives Math.PI.
		return deg * Math.PI / 180.0;
	}
}

}
