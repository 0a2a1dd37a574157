/*
 * Five float formats as byte ordinals 0 to 4, with ffGeneral at zero.
 */
namespace Elrevia.Vcl {
	public enum TFloatFormat : byte {
		ffGeneral = 0x0,
		ffExponent = 0x1,
		ffFixed = 0x2,
		ffNumber = 0x3,
		ffCurrency = 0x4
	}
}
