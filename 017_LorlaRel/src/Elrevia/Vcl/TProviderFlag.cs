/*
 * Four provider flag ordinals 0 to 3, serving as the element type of TProviderFlags.
 */
namespace Elrevia.Vcl {
	public enum TProviderFlag : byte {
		pfInUpdate = 0x0,
		pfInWhere = 0x1,
		pfInKey = 0x2,
		pfHidden = 0x3
	}
}
