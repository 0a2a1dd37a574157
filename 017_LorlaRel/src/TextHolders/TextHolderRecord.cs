/*
 * Wraps a single Text value in the Note field.
 */
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace TextHolders {
	[StructLayout(LayoutKind.Auto)]
	internal struct TextHolderRecord {
		public Text Note;

		static TextHolderRecord(){
		}
	}
}
