/*
 * Three group position ordinals 0 to 2, serving as the element type of TGroupPosInds.
 */
namespace Elrevia.Vcl {
	public enum TGroupPosInd : byte {
		gbFirst = 0x0,
		gbMiddle = 0x1,
		gbLast = 0x2
	}
}
