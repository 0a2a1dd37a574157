/*
 * Wraps one TParams reference in a struct, so it can be stored or passed as a single value.
 */
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.ParamHolders
{
	[StructLayout( LayoutKind.Auto )]
	internal struct ParamHolder
	{
		public Elrevia.Vcl.TParams Params ;
		static ParamHolder()
		{
		}

	}
}
