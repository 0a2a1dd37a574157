/*
 * Sbyte subrange bounded at -37 and 37; only the two bounds are members.
 */
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TInt32Subrange(-37, 37, typeof(sbyte))][TSubrange]
	public enum TRoundToRange : sbyte {
		MinValue = -37,
		MaxValue = 37
	}
}
