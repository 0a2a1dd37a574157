/*
 * Restricts TFieldType to the contiguous slice 15 through 39, which runs from ftBlob to
 * ftWideMemo. The bounds in the subrange attribute match the first and last member values, so both
 * must change together if the slice grows.
 */
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSubrange][TUInt32Subrange(15u, 39u, typeof(TFieldType))]
	public enum TBlobType : byte {
		ftBlob = 0xF,
		ftMemo = 0x10,
		ftGraphic = 0x11,
		ftFmtMemo = 0x12,
		ftParadoxOle = 0x13,
		ftDBaseOle = 0x14,
		ftTypedBinary = 0x15,
		ftCursor = 0x16,
		ftFixedChar = 0x17,
		ftWideString = 0x18,
		ftLargeint = 0x19,
		ftADT = 0x1A,
		ftArray = 0x1B,
		ftReference = 0x1C,
		ftDataSet = 0x1D,
		ftOraBlob = 0x1E,
		ftOraClob = 0x1F,
		ftVariant = 0x20,
		ftInterface = 0x21,
		ftIDispatch = 0x22,
		ftGuid = 0x23,
		ftTimeStamp = 0x24,
		ftFMTBcd = 0x25,
		ftFixedWideChar = 0x26,
		ftWideMemo = 0x27
	}
}
