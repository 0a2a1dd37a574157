/*
 * Seven flag ordinals 0 to 6, stored as uint, serving as the element type of TComStateFlags.
 */
namespace Elrevia.Vcl {
	public enum TComStateFlag : uint {
		fCtlHold = 0x0,
		fDsrHold = 0x1,
		fRlsHold = 0x2,
		fXoffHold = 0x3,
		fXOffSent = 0x4,
		fEof = 0x5,
		fTxim = 0x6
	}
}
