/*
 * Three collection notifications as byte ordinals 0 to 2: added, extracting and deleting.
 */
namespace Elrevia.Vcl {
	public enum TCollectionNotification : byte {
		cnAdded = 0x0,
		cnExtracting = 0x1,
		cnDeleting = 0x2
	}
}
