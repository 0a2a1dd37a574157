/*
 * Four match outcomes, from mkNone at zero through mkAmbiguous at three.
 */
namespace Elrevia.Vcl {
	public enum TFilenameCaseMatch : byte {
		mkNone = 0x0,
		mkExactMatch = 0x1,
		mkSingleMatch = 0x2,
		mkAmbiguous = 0x3
	}
}
