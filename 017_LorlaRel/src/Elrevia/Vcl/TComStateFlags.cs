/*
 * Set form of TComStateFlag packed in one byte; fTxim, at ordinal 6, becomes 1 << 6 = 0x40.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TComStateFlag))][Serializable][Flags]
	public enum TComStateFlags : byte {
		fCtlHold = 0x1,
		fDsrHold = 0x2,
		fRlsHold = 0x4,
		fXoffHold = 0x8,
		fXOffSent = 0x10,
		fEof = 0x20,
		fTxim = 0x40
	}
}
