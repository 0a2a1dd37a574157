/*
 * Four BiDi modes as byte ordinals 0 to 3, with bdLeftToRight at zero.
 */
namespace Elrevia.Vcl {
	public enum TBiDiMode : byte {
		bdLeftToRight = 0x0,
		bdRightToLeft = 0x1,
		bdRightToLeftNoAlign = 0x2,
		bdRightToLeftReadingOnly = 0x3
	}
}
