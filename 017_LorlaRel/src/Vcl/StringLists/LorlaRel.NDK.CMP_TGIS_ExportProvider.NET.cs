/*
 * Carries two TStringList references plus path, prefix, suffix, extension, comment and tags
 * strings as one value with no behavior.
 */
using Elrevia.Delphi ; 
using Elrevia.Vcl ; 
namespace Vcl.StringLists
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]

	internal struct StringListPair
	{
		public TStringList LeftList;
		public TStringList RightList;
		public string Path;
		public string Prefix;
		public string Suffix;
		public string Extension;
		public string Comment;
		public string Tags;
	}
}
