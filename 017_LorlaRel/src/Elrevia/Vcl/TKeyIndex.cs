/*
 * Six key index ordinals 0 to 5, stored as a 32-bit uint.
 */
namespace Elrevia.Vcl {
	public enum TKeyIndex : uint {
		kiLookup = 0x0,
		kiRangeStart = 0x1,
		kiRangeEnd = 0x2,
		kiCurRangeStart = 0x3,
		kiCurRangeEnd = 0x4,
		kiSave = 0x5
	}
}
