/*
 * Two fill styles, fsSurface as 0 and fsBorder as 1, stored as byte values.
 */
namespace Elrevia.Vcl {
	public enum TFillStyle : byte {
		fsSurface = 0x0,
		fsBorder = 0x1
	}
}
