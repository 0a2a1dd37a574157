/*
 * Read, write and read-write stream modes as byte ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TBlobStreamMode : byte {
		bmRead = 0x0,
		bmWrite = 0x1,
		bmReadWrite = 0x2
	}
}
