/*
 * Two locate option ordinals, 0 and 1, serving as the element type of TLocateOptions.
 */
namespace Elrevia.Vcl {
	public enum TLocateOption : byte {
		loCaseInsensitive = 0x0,
		loPartialKey = 0x1
	}
}
