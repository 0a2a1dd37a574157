/*
 * Groups an array of 3D points with a rank and a total count. Total is its own field and is not
 * taken from Points.Length.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Point3DRuns
{
	[StructLayout( LayoutKind.Auto )]
	internal struct Point3DRun
	{
		public int Rank ;
		public LorlaRel.NDK.TGIS_Point3D[] Points ;
		public int Total ;
		static Point3DRun()
		{
		}

	}
}
