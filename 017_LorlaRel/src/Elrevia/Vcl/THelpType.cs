/*
 * Two help types, htKeyword as 0 and htContext as 1.
 */
namespace Elrevia.Vcl {
	public enum THelpType : byte {
		htKeyword = 0x0,
		htContext = 0x1
	}
}
