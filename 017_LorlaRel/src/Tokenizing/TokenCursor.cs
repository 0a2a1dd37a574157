using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Tokenizing
{
	/// <summary>
	///   Tokenizer together with the current position and text.
	/// </summary>
	[StructLayout(LayoutKind.Auto)]
	internal struct TokenCursor
	{
		/// <summary>
		///   Tokenizer.
		/// </summary>
		public LorlaRel.NDK.TGIS_Tokenizer Tokenizer;

		/// <summary>
		///   Position.
		/// </summary>
		public int Position;

		/// <summary>
		///   Text.
		/// </summary>
		public string Text;
	}
}
