/*
 * Holds nine public fields as one mutable struct: an owner object, a reflected member, an enabled
 * flag, a remote object, three components, a method-name finder event and a writer. The struct has
 * no methods of its own.
 */
using System ;
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.ComponentSlots
{
	[StructLayout( LayoutKind.Auto )]
	internal struct ComponentSlots2
	{
		public object Owner ;
		public System.Reflection.MemberInfo Member ;
		public bool IsEnabled ;
		public System.MarshalByRefObject Remote ;
		public System.ComponentModel.Component PrimaryComponent ;
		public System.ComponentModel.Component SecondaryComponent ;
		public Elrevia.Vcl.TFindMethodNameEvent MethodNameFinder ;
		public Elrevia.Vcl.TWriter Writer ;
		public System.ComponentModel.Component TertiaryComponent ;
		/// <summary>
		/// The static constructor is empty, so first use of the type runs no other initialisation.
		/// </summary>
		static ComponentSlots2()
		{
		}

	}
}
