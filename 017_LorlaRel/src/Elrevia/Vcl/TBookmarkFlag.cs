/*
 * Four bookmark flags as byte ordinals 0 to 3, with bfCurrent as the default zero.
 */
namespace Elrevia.Vcl {
	public enum TBookmarkFlag : byte {
		bfCurrent = 0x0,
		bfBOF = 0x1,
		bfEOF = 0x2,
		bfInserted = 0x3
	}
}
