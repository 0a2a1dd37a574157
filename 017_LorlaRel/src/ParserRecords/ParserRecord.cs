/*
 * Keeps a TParser, a TWriter and a source string together in one record.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace ParserRecords {
	[StructLayout(LayoutKind.Auto)]
	internal struct ParserRecord {
		public TParser Parser;
		public TWriter Writer;
		public  string   Source;

		static ParserRecord(){
		}
	}
}
