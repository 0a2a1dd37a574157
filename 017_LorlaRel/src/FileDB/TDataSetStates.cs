/*
 * Bit set over TDataSetState in a ushort: thirteen single bits from dsInactive 0x1 to dsOpening
 * 0x1000, which already exceeds a byte.
 */
namespace FileDB {

	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TDataSetState))]
	public enum TDataSetStates : ushort
	{
		dsInactive = 0x1,
		dsBrowse = 0x2,
		dsEdit = 0x4,
		dsInsert = 0x8,
		dsSetKey = 0x10,
		dsCalcFields = 0x20,
		dsFilter = 0x40,
		dsNewValue = 0x80,
		dsOldValue = 0x100,
		dsCurValue = 0x200,
		dsBlockRead = 0x400,
		dsInternalCalc = 0x800,
		dsOpening = 0x1000
	}
}
