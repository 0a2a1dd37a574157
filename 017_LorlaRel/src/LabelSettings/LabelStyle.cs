/*
 * Value type pairing a label style name with a primary set and a fallback set of label positions.
 */
namespace LabelSettings
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using LorlaRel.NDK;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct LabelStyle
	{
		static LabelStyle()
		{
		}

		public string Name;

		public LorlaRel.NDK.TGIS_LabelPositions Positions;

		public LorlaRel.NDK.TGIS_LabelPositions FallbackPositions;
	}
}
