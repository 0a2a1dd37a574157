/*
 * Set form of TFontStyle; for example, bold plus italic is 0x1 | 0x2 = 0x3.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TFontStyle))][Serializable][Flags]
	public enum TFontStyles : byte {
		fsBold = 0x1,
		fsItalic = 0x2,
		fsUnderline = 0x4,
		fsStrikeOut = 0x8
	}
}
