/*
 * Three font pitches (default, variable and fixed) as byte ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TFontPitch : byte {
		fpDefault = 0x0,
		fpVariable = 0x1,
		fpFixed = 0x2
	}
}
