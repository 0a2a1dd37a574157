/*
 * Int subrange from -2147483647 to 2147483647; the low bound is one above int.MinValue.
 */
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TInt32Subrange(-2147483647, 2147483647, typeof(int))][TSubrange]
	public enum THelpContext : int {
		MinValue = -2147483647,
		MaxValue = 2147483647
	}
}
