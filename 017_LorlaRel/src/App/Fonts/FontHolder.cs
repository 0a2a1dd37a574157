/*
 * Wraps one tagLOGFONT field in a struct, so a font description can be stored or passed as a
 * single value.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Fonts
{
	[StructLayout( LayoutKind.Auto )]
	internal struct FontHolder
	{
		public Elrevia.Vcl.tagLOGFONT Font ;
		static FontHolder()
		{
		}

	}
}
