/*
 * Four get results, with grOK at zero, followed by grBOF, grEOF and grError.
 */
namespace Elrevia.Vcl {
	public enum TGetResult : byte {
		grOK = 0x0,
		grBOF = 0x1,
		grEOF = 0x2,
		grError = 0x3
	}
}
