/*
 * Two canvas orientations, coLeftToRight as 0 and coRightToLeft as 1.
 */
namespace Elrevia.Vcl {
	public enum TCanvasOrientation : byte {
		coLeftToRight = 0x0,
		coRightToLeft = 0x1
	}
}
