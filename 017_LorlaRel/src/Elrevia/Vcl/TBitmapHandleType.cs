/*
 * Two bitmap handle kinds, bmDIB as 0 and bmDDB as 1, stored in a byte.
 */
namespace Elrevia.Vcl {
	public enum TBitmapHandleType : byte {
		bmDIB = 0x0,
		bmDDB = 0x1
	}
}
