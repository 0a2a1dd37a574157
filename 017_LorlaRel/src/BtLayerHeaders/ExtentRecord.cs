/*
 * Pairs a Text title with a TGIS_Extent; auto layout lets the runtime choose field order.
 */
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace BtLayerHeaders {
	[StructLayout(LayoutKind.Auto)]
	internal struct ExtentRecord {
		public Text        Title;
		public TGIS_Extent Extent;

		static ExtentRecord(){
		}
	}
}
