/*
 * Six parameter flag ordinals 0 to 5, serving as the element type of TParamFlags and
 * TParamFlagsBase.
 */
namespace Elrevia.Vcl {
	public enum TParamFlag : byte {
		pfVar = 0x0,
		pfConst = 0x1,
		pfArray = 0x2,
		pfAddress = 0x3,
		pfReference = 0x4,
		pfOut = 0x5
	}
}
