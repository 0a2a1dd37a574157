/*
 * Five parameter directions as byte ordinals 0 to 4, with pdUnknown at zero.
 */
namespace Elrevia.Vcl {
	public enum TParameterDirection : byte {
		pdUnknown = 0x0,
		pdInput = 0x1,
		pdOutput = 0x2,
		pdInputOutput = 0x3,
		pdReturnValue = 0x4
	}
}
