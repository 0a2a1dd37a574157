/*
 * Thirteen cursor-option ordinals 0 to 0xC, serving as the element type of TCursorOptions; each
 * ordinal fixes its bit there.
 */
namespace Elrevia.Vcl {
	public enum TCursorOption : byte {
		coHoldRecords = 0x0,
		coMovePrevious = 0x1,
		coAddNew = 0x2,
		coDelete = 0x3,
		coUpdate = 0x4,
		coBookmark = 0x5,
		coApproxPosition = 0x6,
		coUpdateBatch = 0x7,
		coResync = 0x8,
		coNotify = 0x9,
		coFind = 0xA,
		coSeek = 0xB,
		coIndex = 0xC
	}
}
