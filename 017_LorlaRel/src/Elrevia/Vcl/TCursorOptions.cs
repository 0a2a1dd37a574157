/*
 * Set form of TCursorOption using 1 << ordinal. coIndex, at ordinal 12, needs bit 0x1000, which
 * exceeds a byte, hence the ushort base.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[Flags][Serializable][TSetElementType(typeof(TCursorOption))]
	public enum TCursorOptions : ushort {
		coHoldRecords = 0x1,
		coMovePrevious = 0x2,
		coAddNew = 0x4,
		coDelete = 0x8,
		coUpdate = 0x10,
		coBookmark = 0x20,
		coApproxPosition = 0x40,
		coUpdateBatch = 0x80,
		coResync = 0x100,
		coNotify = 0x200,
		coFind = 0x400,
		coSeek = 0x800,
		coIndex = 0x1000
	}
}
