/*
 * Holds as one struct value a reversed geocoding result, a label, hidden and selected flags, an
 * arc shape, an anchor point, a pattern, text lines and a point list named Style.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Drawing
{
	[StructLayout( LayoutKind.Auto )]
	internal struct ArcDrawState
	{
		public GeocodingResults.GeocodingResult Reversed ;
		public string Label ;
		public bool IsHidden ;
		public LorlaRel.NDK.TGIS_ShapeArc Arc ;
		public LorlaRel.NDK.TGIS_Point Anchor ;
		public ArcDrawPattern Pattern ;
		public Elrevia.Vcl.TStrings Lines ;
		public Gis.Shapes.Lists.PointList Style ;
		public bool IsSelected ;
		static ArcDrawState()
		{
		}

	}
}
