/*
 * Two filter option ordinals, 0 and 1, serving as the element type of TFilterOptions.
 */
namespace Elrevia.Vcl {
	public enum TFilterOption : byte {
		foCaseInsensitive = 0x0,
		foNoPartialCompare = 0x1
	}
}
