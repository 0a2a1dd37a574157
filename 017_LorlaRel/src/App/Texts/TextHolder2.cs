/*
 * Wraps a single string in a struct. A default instance holds a null Text.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Texts
{
	[StructLayout( LayoutKind.Auto )]
	internal struct TextHolder2
	{
		public string Text ;
		static TextHolder2()
		{
		}

	}
}
