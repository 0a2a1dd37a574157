/*
 * Nine pen styles as byte ordinals 0 to 8, with psSolid at zero.
 */
namespace Elrevia.Vcl {
	public enum TPenStyle : byte {
		psSolid = 0x0,
		psDash = 0x1,
		psDot = 0x2,
		psDashDot = 0x3,
		psDashDotDot = 0x4,
		psClear = 0x5,
		psInsideFrame = 0x6,
		psUserStyle = 0x7,
		psAlternate = 0x8
	}
}
