/*
 * Eight mask character types as byte ordinals 0 to 7, with mcNone at zero.
 */
namespace Elrevia.Vcl {
	public enum TMaskCharType : byte {
		mcNone = 0x0,
		mcLiteral = 0x1,
		mcIntlLiteral = 0x2,
		mcDirective = 0x3,
		mcMask = 0x4,
		mcMaskOpt = 0x5,
		mcFieldSeparator = 0x6,
		mcField = 0x7
	}
}
