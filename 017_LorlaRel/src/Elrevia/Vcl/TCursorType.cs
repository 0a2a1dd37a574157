/*
 * Five cursor types as byte ordinals 0 to 4, with ctUnspecified at zero.
 */
namespace Elrevia.Vcl {
	public enum TCursorType : byte {
		ctUnspecified = 0x0,
		ctOpenForwardOnly = 0x1,
		ctKeyset = 0x2,
		ctDynamic = 0x3,
		ctStatic = 0x4
	}
}
