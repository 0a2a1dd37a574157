/*
 * Three auto-refresh choices as byte ordinals 0 to 2, with arNone at zero.
 */
namespace Elrevia.Vcl {
	public enum TAutoRefreshFlag : byte {
		arNone = 0x0,
		arAutoInc = 0x1,
		arDefault = 0x2
	}
}
