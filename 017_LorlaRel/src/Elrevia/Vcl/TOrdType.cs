/*
 * Six ordinal types, otSByte through otULong, as byte ordinals 0 to 5.
 */
namespace Elrevia.Vcl {
	public enum TOrdType : byte {
		otSByte = 0x0,
		otUByte = 0x1,
		otSWord = 0x2,
		otUWord = 0x3,
		otSLong = 0x4,
		otULong = 0x5
	}
}
