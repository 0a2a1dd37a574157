/*
 * Wraps a single int count in a struct, so it can be stored or passed as one value.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Counts
{
	[StructLayout( LayoutKind.Auto )]
	internal struct CountHolder
	{
		public int Count ;
		static CountHolder()
		{
		}

	}
}
