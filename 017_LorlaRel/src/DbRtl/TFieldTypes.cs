/*
 * Bit set over TFieldType values held in a ulong, where the nth member, counted from 0, holds bit
 * n: ftUnknown is 0x1 and ftOraInterval is 0x20000000000, bit 41. A combination is an OR of
 * members, and 0 is the empty set.
 */
namespace DbRtl {

	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TFieldType))]
	public enum TFieldTypes : ulong
	{
		ftUnknown = 0x1,
		ftString = 0x2,
		ftSmallint = 0x4,
		ftInteger = 0x8,
		ftWord = 0x10,
		ftBoolean = 0x20,
		ftFloat = 0x40,
		ftCurrency = 0x80,
		ftBCD = 0x100,
		ftDate = 0x200,
		ftTime = 0x400,
		ftDateTime = 0x800,
		ftBytes = 0x1000,
		ftVarBytes = 0x2000,
		ftAutoInc = 0x4000,
		ftBlob = 0x8000,
		ftMemo = 0x10000,
		ftGraphic = 0x20000,
		ftFmtMemo = 0x40000,
		ftParadoxOle = 0x80000,
		ftDBaseOle = 0x100000,
		ftTypedBinary = 0x200000,
		ftCursor = 0x400000,
		ftFixedChar = 0x800000,
		ftWideString = 0x1000000,
		ftLargeint = 0x2000000,
		ftADT = 0x4000000,
		ftArray = 0x8000000,
		ftReference = 0x10000000,
		ftDataSet = 0x20000000,
		ftOraBlob = 0x40000000,
		ftOraClob = 0x80000000,
		/// <summary>
		/// ftVariant is bit 32, the first bit past 32, so the underlying type must be ulong rather
		/// than uint.
		/// </summary>
		ftVariant = 0x100000000,
		ftInterface = 0x200000000,
		ftIDispatch = 0x400000000,
		ftGuid = 0x800000000,
		ftTimeStamp = 0x1000000000,
		ftFMTBcd = 0x2000000000,
		ftFixedWideChar = 0x4000000000,
		ftWideMemo = 0x8000000000,
		ftOraTimeStamp = 0x10000000000,
		ftOraInterval = 0x20000000000
	}
}
