/*
 * Sums octaves of a 3D noise callback, each octave with doubled coordinate scale and halved
 * weight, then divides by the total weight.
 */
using System;

namespace ExprLn
{
	// 3次元ノイズ合成
	class Turb3d
	{
		// コールバック抽出
		public static double com(p3d src,int octave,Func<p3d,double> func){
			var pp=new p3d();
			double res;

			double amp=1;
			res=0;
			double nrm=0;
			// For octave=3 the result is (f1+f2/2+f3/4)/1.75. With octave 0 or less both sums stay
			// 0 and the result is NaN. The same pp object is passed on every octave.
			for(var i=0;i<octave;i++){
				pp.x=src.x*amp+123.456;
				pp.y=src.y*amp+654.321;
				pp.z=src.z*amp+719.273;

				nrm+=1/amp;
				res+=func(pp)/amp;

				amp*=2;
				}

			return res/nrm;
			}

		public static double turb(p3d src,int octave){
			return com(src,octave,Noise3d.noise);
		}

		public static double Tile(p3d src,int octave){
			return com(src,octave,Noise3d.Tile);
		}

		public static double Linear(p3d src,int octave){
			return com(src,octave,Noise3d.Linear);
		}

		public static double Special(p3d src,int octave){
			return com(src,octave,Noise3d.Special);
		}
	}
}
