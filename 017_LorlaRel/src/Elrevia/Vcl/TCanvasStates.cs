/*
 * Ordinals 0 to 3 that serve as the element type for the TCanvasState flags.
 */
namespace Elrevia.Vcl {
	public enum TCanvasStates : byte {
		csHandleValid = 0x0,
		csFontValid = 0x1,
		csPenValid = 0x2,
		csBrushValid = 0x3
	}
}
