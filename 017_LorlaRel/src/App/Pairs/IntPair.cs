/*
 * Holds two ints, First and Second, as one struct value. A default instance has both set to 0.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Pairs
{
	[StructLayout( LayoutKind.Auto )]
	internal struct IntPair
	{
		public int First ;
		public int Second ;
		static IntPair()
		{
		}

	}
}
