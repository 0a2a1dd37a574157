/*
 * Nine command types as byte ordinals 0 to 8, with ctUnknown at zero.
 */
namespace Elrevia.Vcl {
	public enum TPSCommandType : byte {
		ctUnknown = 0x0,
		ctQuery = 0x1,
		ctTable = 0x2,
		ctStoredProc = 0x3,
		ctSelect = 0x4,
		ctInsert = 0x5,
		ctUpdate = 0x6,
		ctDelete = 0x7,
		ctDDL = 0x8
	}
}
