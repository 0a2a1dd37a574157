/*
 * Positive, negative and zero sections as byte ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TFormatSection : byte {
		sectionPositive = 0x0,
		sectionNegative = 0x1,
		sectionZero = 0x2
	}
}
