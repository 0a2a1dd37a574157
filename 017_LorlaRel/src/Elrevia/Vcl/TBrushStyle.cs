/*
 * Eight brush styles as byte ordinals 0 to 7, with bsSolid first.
 */
namespace Elrevia.Vcl {
	public enum TBrushStyle : byte {
		bsSolid = 0x0,
		bsClear = 0x1,
		bsHorizontal = 0x2,
		bsVertical = 0x3,
		bsFDiagonal = 0x4,
		bsBDiagonal = 0x5,
		bsCross = 0x6,
		bsDiagCross = 0x7
	}
}
