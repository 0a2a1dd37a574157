/*
 * Two payment times: end of period is 0 and start of period is 1.
 */
namespace Elrevia.Vcl {
	public enum TPaymentTime : byte {
		ptEndOfPeriod = 0x0,
		ptStartOfPeriod = 0x1
	}
}
