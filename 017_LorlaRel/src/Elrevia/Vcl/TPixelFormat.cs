/*
 * Nine pixel formats as ordinals 0 to 8; most ordinals differ from the bit count in their name,
 * e.g. pf24bit is 6.
 */
namespace Elrevia.Vcl {
	public enum TPixelFormat : byte {
		pfDevice = 0x0,
		pf1bit = 0x1,
		pf4bit = 0x2,
		pf8bit = 0x3,
		pf15bit = 0x4,
		pf16bit = 0x5,
		pf24bit = 0x6,
		pf32bit = 0x7,
		pfCustom = 0x8
	}
}
