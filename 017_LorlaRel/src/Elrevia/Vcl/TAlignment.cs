/*
 * Three horizontal alignments as byte ordinals; TLeftRight reuses the first two as a subrange.
 */
namespace Elrevia.Vcl {
	public enum TAlignment : byte {
		taLeftJustify = 0x0,
		taRightJustify = 0x1,
		taCenter = 0x2
	}
}
