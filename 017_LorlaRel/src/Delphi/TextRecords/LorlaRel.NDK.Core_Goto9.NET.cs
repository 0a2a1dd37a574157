/*
 * Bundles a Text value, an integer index and a title string into one struct.
 */
using Elrevia.Delphi ; 
using Elrevia.Vcl ; 
namespace Delphi.TextRecords
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]

	internal struct TextRecord
	{
		public Text Content;
		public int Index;
		public string Title;
	}
}
