/*
 * Three filer flag ordinals 0 to 2, serving as the element type of TFilerFlags.
 */
namespace Elrevia.Vcl {
	public enum TFilerFlag : byte {
		ffInherited = 0x0,
		ffChildPos = 0x1,
		ffInline = 0x2
	}
}
