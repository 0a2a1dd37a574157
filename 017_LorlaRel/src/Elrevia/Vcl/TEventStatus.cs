/*
 * Five event statuses as byte ordinals 0 to 4, with esOK at zero.
 */
namespace Elrevia.Vcl {
	public enum TEventStatus : byte {
		esOK = 0x0,
		esErrorsOccured = 0x1,
		esCantDeny = 0x2,
		esCancel = 0x3,
		esUnwantedEvent = 0x4
	}
}
