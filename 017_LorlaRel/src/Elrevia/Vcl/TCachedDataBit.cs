/*
 * Three cached-data ordinals 0 to 2, serving as the element type of TCachedDataBits.
 */
namespace Elrevia.Vcl {
	public enum TCachedDataBit : byte {
		ciMinValue = 0x0,
		ciMaxValue = 0x1,
		ciParams = 0x2
	}
}
