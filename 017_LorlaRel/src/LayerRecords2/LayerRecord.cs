/*
 * Pairs a TGIS_LayerVector with a TGIS_ParamsSectionVector stored in UinnsNh0Z.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace LayerRecords2 {
	[StructLayout(LayoutKind.Auto)]
	internal struct LayerRecord {
		public TGIS_LayerVector        Layer;
		public TGIS_ParamsSectionVector UinnsNh0Z;

		static LayerRecord(){
		}
	}
}
