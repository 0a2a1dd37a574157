using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace SelectionRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct SelectionRecord {
		public int    Count;
		public int    Total;
		public TGIS_Point[] Points;
		public TGIS_Extent  Bounds;
		public TGIS_Shape   Shape;
		public TGIS_Point   Origin;
		public TGIS_Point   Target;

		static SelectionRecord(){
		}
	}
}
