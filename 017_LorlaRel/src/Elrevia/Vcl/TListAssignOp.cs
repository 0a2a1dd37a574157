/*
 * Six list assign operations as byte ordinals 0 to 5, with laCopy at zero.
 */
namespace Elrevia.Vcl {
	public enum TListAssignOp : byte {
		laCopy = 0x0,
		laAnd = 0x1,
		laOr = 0x2,
		laXor = 0x3,
		laSrcUnique = 0x4,
		laDestUnique = 0x5
	}
}
