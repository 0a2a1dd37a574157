/*
 * Holds an id, an enabled flag, a TopologyCache value in Mode, a DelphiObject handle and a
 * TGIS_Point location.
 */
using System.Runtime.InteropServices;
using Objects;
using App.Geometry;
using LorlaRel.NDK;

namespace FlagRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct FlagRecord {
		public int    Id;
		public bool   IsEnabled;
		public TopologyCache Mode;
		public DelphiObject Handle;
		public TGIS_Point Location;

		static FlagRecord(){
		}
	}
}
