/*
 * Bundles an export entry: a 3D anchor point, index and order numbers, a scale, and name,
 * description, prefix and suffix strings.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace ExportRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct ExportRecord {
		public TGIS_Point3D Anchor;
		public int          Index;
		public string       Name;
		public string       Description;
		public double       Scale;
		public int          Order;
		public string       Prefix;
		public string       Suffix;

		static ExportRecord(){
		}
	}
}
