/*
 * Eight connect modes as byte ordinals 0 to 7; they are single values, not combinable flags.
 */
namespace Elrevia.Vcl {
	public enum TConnectMode : byte {
		cmUnknown = 0x0,
		cmRead = 0x1,
		cmWrite = 0x2,
		cmReadWrite = 0x3,
		cmShareDenyRead = 0x4,
		cmShareDenyWrite = 0x5,
		cmShareExclusive = 0x6,
		cmShareDenyNone = 0x7
	}
}
