/*
 * Set form of TProviderFlag; for example, pfInKey plus pfHidden is 0x4 | 0x8 = 0xC.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TProviderFlag))][Serializable][Flags]
	public enum TProviderFlags : byte {
		pfInUpdate = 0x1,
		pfInWhere = 0x2,
		pfInKey = 0x4,
		pfHidden = 0x8
	}
}
