/*
 * Sixteen pen modes packed into byte ordinals 0 to 0xF with no gaps, with pmBlack first and
 * pmNotXor last.
 */
namespace Elrevia.Vcl {
	public enum TPenMode : byte {
		pmBlack = 0x0,
		pmWhite = 0x1,
		pmNop = 0x2,
		pmNot = 0x3,
		pmCopy = 0x4,
		pmNotCopy = 0x5,
		pmMergePenNot = 0x6,
		pmMaskPenNot = 0x7,
		pmMergeNotPen = 0x8,
		pmMaskNotPen = 0x9,
		pmMerge = 0xA,
		pmNotMerge = 0xB,
		pmMask = 0xC,
		pmNotMask = 0xD,
		pmXor = 0xE,
		pmNotXor = 0xF
	}
}
