/*
 * Two replace flags, rfReplaceAll as 0x1 and rfIgnoreCase as 0x2, combinable as 0x3.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TReplaceFlag))][Serializable][Flags]
	public enum TReplaceFlags : byte {
		rfReplaceAll = 0x1,
		rfIgnoreCase = 0x2
	}
}
