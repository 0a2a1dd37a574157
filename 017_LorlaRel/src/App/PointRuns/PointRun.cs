/*
 * Groups a 2D point array with a start index and a count. Both ints are plain fields and are not
 * derived from the array.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.PointRuns
{
	[StructLayout( LayoutKind.Auto )]
	internal struct PointRun
	{
		public int StartIndex ;
		public LorlaRel.NDK.TGIS_Point[] Points ;
		public int Count ;
		static PointRun()
		{
		}

	}
}
