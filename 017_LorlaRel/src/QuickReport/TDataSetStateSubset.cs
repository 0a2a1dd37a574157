/*
 * Byte-wide bit set over the first eight TDataSetState members, using the same bit values as the
 * matching FileDB.TDataSetStates members.
 */
namespace QuickReport {

	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TDataSetState))]
	public enum TDataSetStateSubset : byte
	{
		dsInactive = 0x1,
		dsBrowse = 0x2,
		dsEdit = 0x4,
		dsInsert = 0x8,
		dsSetKey = 0x10,
		dsCalcFields = 0x20,
		dsFilter = 0x40,
		dsNewValue = 0x80
	}
}
