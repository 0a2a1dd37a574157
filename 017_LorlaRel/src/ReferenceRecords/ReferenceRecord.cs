/*
 * Groups three DelphiObject fields, First, Second and Third, in an auto-layout struct.
 */
using System.Runtime.InteropServices;
using Objects;

namespace ReferenceRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct ReferenceRecord {
		public DelphiObject First;
		public DelphiObject Second;
		public DelphiObject Third;

		static ReferenceRecord(){
		}
	}
}
