/*
 * Four font style ordinals 0 to 3, serving as the element type of TFontStyles.
 */
namespace Elrevia.Vcl {
	public enum TFontStyle : byte {
		fsBold = 0x0,
		fsItalic = 0x1,
		fsUnderline = 0x2,
		fsStrikeOut = 0x3
	}
}
