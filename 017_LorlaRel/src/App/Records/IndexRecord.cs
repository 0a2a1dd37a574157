/*
 * Holds a single int index as a struct. Its static constructor forces the GisXML type initialiser
 * to run first.
 */
using System ;
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Records
{
	/// <summary>
	/// Unit GisXML.
	/// Index record.
	/// </summary>
	[StructLayout( LayoutKind.Auto )]
	internal struct IndexRecord
	{
		public int Index ;
		static IndexRecord()
		{
			// RunClassConstructor runs the GisXML static constructor at most once, so first use of
			// this record makes sure that unit is initialised.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisXML ).TypeHandle ) ;
		}

	}
}
