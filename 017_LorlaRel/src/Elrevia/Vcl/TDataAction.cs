/*
 * Three outcomes (fail, abort and retry) as byte ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TDataAction : byte {
		daFail = 0x0,
		daAbort = 0x1,
		daRetry = 0x2
	}
}
