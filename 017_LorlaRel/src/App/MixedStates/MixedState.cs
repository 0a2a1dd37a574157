/*
 * Combines an order number, a name, a string list, a checked flag and a separator character in one
 * struct. In a default instance Order is 0 and IsChecked is false.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.MixedStates
{
	[StructLayout( LayoutKind.Auto )]
	internal struct MixedState
	{
		public int Order ;
		public string Name ;
		public Elrevia.Vcl.TStringList Items ;
		public bool IsChecked ;
		public char Separator ;
		static MixedState()
		{
		}

	}
}
