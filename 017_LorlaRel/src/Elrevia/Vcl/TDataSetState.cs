/*
 * Thirteen dataset states held as single byte values, from dsInactive at 0 through dsOpening at
 * 0xC.
 */
namespace Elrevia.Vcl {
	public enum TDataSetState : byte {
		dsInactive = 0x0,
		dsBrowse = 0x1,
		dsEdit = 0x2,
		dsInsert = 0x3,
		dsSetKey = 0x4,
		dsCalcFields = 0x5,
		dsFilter = 0x6,
		dsNewValue = 0x7,
		dsOldValue = 0x8,
		dsCurValue = 0x9,
		dsBlockRead = 0xA,
		dsInternalCalc = 0xB,
		dsOpening = 0xC
	}
}
