/*
 * Seven filter groups as byte ordinals, with fgUnassigned as the zero default.
 */
namespace Elrevia.Vcl {
	public enum TFilterGroup : byte {
		fgUnassigned = 0x0,
		fgNone = 0x1,
		fgPendingRecords = 0x2,
		fgAffectedRecords = 0x3,
		fgFetchedRecords = 0x4,
		fgPredicate = 0x5,
		fgConflictingRecords = 0x6
	}
}
