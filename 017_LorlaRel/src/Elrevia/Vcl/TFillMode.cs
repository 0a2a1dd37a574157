/*
 * Two fill modes, fmAlternate as 0 and fmWinding as 1, in one byte.
 */
namespace Elrevia.Vcl {
	public enum TFillMode : byte {
		fmAlternate = 0x0,
		fmWinding = 0x1
	}
}
