using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace TextHolders2 {
	[StructLayout(LayoutKind.Auto)]
	internal struct TextHolderRecord {
		public Text Note;

		static TextHolderRecord(){
		}
	}
}
