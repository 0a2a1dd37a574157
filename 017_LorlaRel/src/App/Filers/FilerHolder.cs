/*
 * Wraps a single filer reference in a struct. The empty static constructor means first use of the
 * type runs no other initialisation.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Filers
{
	[StructLayout( LayoutKind.Auto )]
	internal struct FilerHolder
	{
		public Elrevia.Vcl.TFiler Filer ;
		static FilerHolder()
		{
		}

	}
}
