/*
 * Four record-scope choices as byte ordinals, from arCurrent at 0 to arAllChapters at 3.
 */
namespace Elrevia.Vcl {
	public enum TAffectRecords : byte {
		arCurrent = 0x0,
		arFiltered = 0x1,
		arAll = 0x2,
		arAllChapters = 0x3
	}
}
