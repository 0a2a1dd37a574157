using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace ExtentRecords4 {
	[StructLayout(LayoutKind.Auto)]
	internal struct ExtentRecord {
		public Text        Title;
		public TGIS_Extent Extent;

		static ExtentRecord(){
		}
	}
}
