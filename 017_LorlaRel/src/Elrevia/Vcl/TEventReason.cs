/*
 * Fifteen event reasons as consecutive byte ordinals, from erAddNew at 0 through erMoveLast at
 * 0xE.
 */
namespace Elrevia.Vcl {
	public enum TEventReason : byte {
		erAddNew = 0x0,
		erDelete = 0x1,
		erUpdate = 0x2,
		erUndoUpdate = 0x3,
		erUndoAddNew = 0x4,
		erUndoDelete = 0x5,
		erRequery = 0x6,
		erResynch = 0x7,
		erClose = 0x8,
		erMove = 0x9,
		erFirstChange = 0xA,
		erMoveFirst = 0xB,
		erMoveNext = 0xC,
		erMovePrevious = 0xD,
		erMoveLast = 0xE
	}
}
