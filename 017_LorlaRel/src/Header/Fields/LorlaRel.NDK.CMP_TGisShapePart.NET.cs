/*
 * Holds a character tag, an integer offset and size, and a string value together in one struct.
 */
using System.Windows.Forms ; 
using Elrevia.Delphi ; 
using LorlaRel.NDK ; 
namespace Header.Fields
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]

	internal struct FieldHeader
	{
		public char Tag;
		public int Offset;
		public int Size;
		public string Value;
	}
}
