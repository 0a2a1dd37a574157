/*
 * Subrange 0 to 1 of TAlignment, keeping only the left-justify and right-justify values.
 */
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TUInt32Subrange(0u, 1u, typeof(TAlignment))][TSubrange]
	public enum TLeftRight : byte {
		taLeftJustify = 0x0,
		taRightJustify = 0x1
	}
}
