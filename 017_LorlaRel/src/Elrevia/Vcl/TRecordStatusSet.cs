/*
 * Set form of TRecordStatus with bit 1 << ordinal. The eighteen elements run up to rsDBDeleted at
 * ordinal 17, giving 0x20000; that needs more than sixteen bits, so the base type is uint.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TRecordStatus))][Serializable][Flags]
	public enum TRecordStatusSet : uint {
		rsOK = 0x1,
		rsNew = 0x2,
		rsModified = 0x4,
		rsDeleted = 0x8,
		rsUnmodified = 0x10,
		rsInvalid = 0x20,
		rsMultipleChanges = 0x40,
		rsPendingChanges = 0x80,
		rsCanceled = 0x100,
		rsCantRelease = 0x200,
		rsConcurrencyViolation = 0x400,
		rsIntegrityViolation = 0x800,
		rsMaxChangesExceeded = 0x1000,
		rsObjectOpen = 0x2000,
		rsOutOfMemory = 0x4000,
		rsPermissionDenied = 0x8000,
		rsSchemaViolation = 0x10000,
		rsDBDeleted = 0x20000
	}
}
