/*
 * Nine isolation levels as byte ordinals, from ilUnspecified at 0 through ilIsolated at 8.
 */
namespace Elrevia.Vcl {
	public enum TIsolationLevel : byte {
		ilUnspecified = 0x0,
		ilChaos = 0x1,
		ilReadUncommitted = 0x2,
		ilBrowse = 0x3,
		ilCursorStability = 0x4,
		ilReadCommitted = 0x5,
		ilRepeatableRead = 0x6,
		ilSerializable = 0x7,
		ilIsolated = 0x8
	}
}
