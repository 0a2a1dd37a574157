/*
 * Wraps one Text value in the Label field, using auto layout.
 */
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace TextRecords3 {
	[StructLayout(LayoutKind.Auto)]
	internal struct TextRecord {
		public Text Label;

		static TextRecord(){
		}
	}
}
