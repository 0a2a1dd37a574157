/*
 * Three interface flag ordinals 0 to 2, serving as the element type of TIntfFlags and
 * TIntfFlagsBase.
 */
namespace Elrevia.Vcl {
	public enum TIntfFlag : byte {
		ifHasGuid = 0x0,
		ifDispInterface = 0x1,
		ifDispatch = 0x2
	}
}
