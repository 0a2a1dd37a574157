/*
 * Six parser option ordinals 0 to 5, serving as the element type of TParserOptions.
 */
namespace Elrevia.Vcl {
	public enum TParserOption : byte {
		poExtSyntax = 0x0,
		poAggregate = 0x1,
		poDefaultExpr = 0x2,
		poUseOrigNames = 0x3,
		poFieldNameGiven = 0x4,
		poFieldDepend = 0x5
	}
}
