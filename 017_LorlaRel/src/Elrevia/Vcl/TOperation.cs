/*
 * Two operations, opInsert as 0 and opRemove as 1, in a byte.
 */
namespace Elrevia.Vcl {
	public enum TOperation : byte {
		opInsert = 0x0,
		opRemove = 0x1
	}
}
