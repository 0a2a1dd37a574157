/*
 * Lists five lock types as consecutive byte ordinals from 0 to 4.
 */
namespace Elrevia.Vcl {
	public enum TADOLockType : byte {
		ltUnspecified = 0x0,
		ltReadOnly = 0x1,
		ltPessimistic = 0x2,
		ltOptimistic = 0x3,
		ltBatchOptimistic = 0x4
	}
}
