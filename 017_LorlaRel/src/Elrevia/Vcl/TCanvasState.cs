/*
 * Flag set whose bits are 1 shifted by the TCanvasStates ordinal; for example, csBrushValid at
 * ordinal 3 gives 0x8.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[Flags][Serializable][TSetElementType(typeof(TCanvasStates))]
	public enum TCanvasState : byte {
		csHandleValid = 0x1,
		csFontValid = 0x2,
		csPenValid = 0x4,
		csBrushValid = 0x8
	}
}
