/*
 * Pairs a TPoint origin with a legend layer item in one struct. The empty static constructor runs
 * nothing when the type is first used.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.PointPaths
{
	[StructLayout( LayoutKind.Auto )]
	internal struct PointPath
	{
		public Elrevia.Vcl.TPoint Origin ;
		public GisLegendControls.LegendLayerItem LegendItem ;
		static PointPath()
		{
		}

	}
}
