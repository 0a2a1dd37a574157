/*
 * Six index option ordinals 0 to 5, serving as the element type of TIndexOptions.
 */
namespace Elrevia.Vcl {
	public enum TIndexOption : byte {
		ixPrimary = 0x0,
		ixUnique = 0x1,
		ixDescending = 0x2,
		ixCaseInsensitive = 0x3,
		ixExpression = 0x4,
		ixNonMaintained = 0x5
	}
}
