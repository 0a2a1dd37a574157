using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace ShapeRecords4 {
	[StructLayout(LayoutKind.Auto)]
	internal struct ShapeRecord {
		public Text       Caption;
		public TGIS_Point Position;
		public TGIS_Shape Shape;

		static ShapeRecord(){
		}
	}
}
