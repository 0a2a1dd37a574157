/*
 * Groups a version number, a TWriter, a TReader, and tag and key strings.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace StreamRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct StreamRecord {
		public int      Version;
		public TWriter Writer;
		public TReader Reader;
		public string   Tag;
		public string   Key;

		static StreamRecord(){
		}
	}
}
