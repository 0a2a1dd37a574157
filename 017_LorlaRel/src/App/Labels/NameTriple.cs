/*
 * Holds three strings, Key, Value and Tag, in one struct. In a default instance all three are
 * null.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Labels
{
	[StructLayout( LayoutKind.Auto )]
	internal struct NameTriple
	{
		public string Key ;
		public string Value ;
		public string Tag ;
		static NameTriple()
		{
		}

	}
}
