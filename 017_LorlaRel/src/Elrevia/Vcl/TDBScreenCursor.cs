/*
 * Four screen cursor choices, dcrDefault through dcrOther, as ordinals 0 to 3.
 */
namespace Elrevia.Vcl {
	public enum TDBScreenCursor : byte {
		dcrDefault = 0x0,
		dcrHourGlass = 0x1,
		dcrSQLWait = 0x2,
		dcrOther = 0x3
	}
}
