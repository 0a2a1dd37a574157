/*
 * Server-side cursor location is 0 and client-side is 1, stored in one byte.
 */
namespace Elrevia.Vcl {
	public enum TCursorLocation : byte {
		clUseServer = 0x0,
		clUseClient = 0x1
	}
}
