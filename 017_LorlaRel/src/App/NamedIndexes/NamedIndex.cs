/*
 * Pairs a string name with an int index in one struct. A default instance has a null Name and an
 * Index of 0.
 */
using System ;
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.NamedIndexes
{
	[StructLayout( LayoutKind.Auto )]
	internal struct NamedIndex
	{
		public string Name ;
		public int Index ;
		static NamedIndex()
		{
		}

	}
}
