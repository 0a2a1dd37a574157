/*
 * Eighteen record statuses as gapless byte ordinals, from rsOK at 0 through rsDBDeleted at 0x11.
 * They are also the element type of TRecordStatusSet, so each ordinal fixes a bit there.
 */
namespace Elrevia.Vcl {
	public enum TRecordStatus : byte {
		rsOK = 0x0,
		rsNew = 0x1,
		rsModified = 0x2,
		rsDeleted = 0x3,
		rsUnmodified = 0x4,
		rsInvalid = 0x5,
		rsMultipleChanges = 0x6,
		rsPendingChanges = 0x7,
		rsCanceled = 0x8,
		rsCantRelease = 0x9,
		rsConcurrencyViolation = 0xA,
		rsIntegrityViolation = 0xB,
		rsMaxChangesExceeded = 0xC,
		rsObjectOpen = 0xD,
		rsOutOfMemory = 0xE,
		rsPermissionDenied = 0xF,
		rsSchemaViolation = 0x10,
		rsDBDeleted = 0x11
	}
}
