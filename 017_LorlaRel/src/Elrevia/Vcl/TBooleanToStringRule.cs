/*
 * Chooses as-is, lower or upper casing for boolean text, as ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TBooleanToStringRule : byte {
		bsrAsIs = 0x0,
		bsrLower = 0x1,
		bsrUpper = 0x2
	}
}
