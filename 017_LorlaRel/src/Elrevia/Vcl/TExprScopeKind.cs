/*
 * Three scope kinds, skField, skAgg and skConst, as byte ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TExprScopeKind : byte {
		skField = 0x0,
		skAgg = 0x1,
		skConst = 0x2
	}
}
