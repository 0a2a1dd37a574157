/*
 * Added, extracted and deleted list notifications as byte ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TListNotification : byte {
		lnAdded = 0x0,
		lnExtracted = 0x1,
		lnDeleted = 0x2
	}
}
