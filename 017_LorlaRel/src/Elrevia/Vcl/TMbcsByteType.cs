/*
 * Single, lead and trail byte types as ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TMbcsByteType : byte {
		mbSingleByte = 0x0,
		mbLeadByte = 0x1,
		mbTrailByte = 0x2
	}
}
