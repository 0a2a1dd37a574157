/*
 * Groups a TGIS_Tokenizer with a text string in one automatically laid-out value-type record.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using LorlaRel.NDK;
namespace TokenizerStorage
{
	[StructLayout(LayoutKind.Auto)]
	internal struct TokenizerRecord
	{
		public TGIS_Tokenizer Tokenizer;
		
		public System.String Text;
	}
}
