/*
 * Set form of TGroupPosInd: gbFirst is 0x1, gbMiddle is 0x2 and gbLast is 0x4.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TGroupPosInd))][Serializable][Flags]
	public enum TGroupPosInds : byte {
		gbFirst = 0x1,
		gbMiddle = 0x2,
		gbLast = 0x4
	}
}
