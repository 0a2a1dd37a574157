/*
 * Value type capturing a viewer reference together with an integer position and size and the
 * matching origin and extent points.
 */
namespace ViewerState
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using LorlaRel.NDK;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct ViewerSnapshot
	{
		static ViewerSnapshot()
		{
		}

		public int X;

		public int Y;

		public LorlaRel.NDK.TGIS_Point Origin;

		public int Width;

		public int Height;

		public LorlaRel.NDK.TGIS_Point Extent;

		public LorlaRel.NDK.TGIS_Viewer Viewer;
	}
}
