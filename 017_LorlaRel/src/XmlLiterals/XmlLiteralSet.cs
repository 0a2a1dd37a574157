/*
 * Holds a static table of two strings, each produced by TextHelpers.DecodeBase64Unicode when the
 * type is first initialized.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK.Units;

namespace XmlLiterals {
	/// <summary>
	/// The struct has no instance fields, so Pack 1 and Size 1 make it one byte wide.
	/// </summary>
	[StructLayout(LayoutKind.Sequential,
		Pack = 1,
		Size = 1)]
	internal struct XmlLiteralSet {
		internal static readonly string[] Tokens;
		static XmlLiteralSet(){
			Tokens = new string[2]{ 
				TextHelpers.DecodeBase64Unicode( "" ) , 
				TextHelpers.DecodeBase64Unicode( "eQBlAHMA" ) 
			};
		}
	}
}
