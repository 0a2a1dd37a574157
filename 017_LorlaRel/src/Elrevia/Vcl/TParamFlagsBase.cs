/*
 * Identical element type and bits to TParamFlags, so a cast between the two keeps every flag.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TParamFlag))][Serializable][Flags]
	public enum TParamFlagsBase : byte {
		pfVar = 0x1,
		pfConst = 0x2,
		pfArray = 0x4,
		pfAddress = 0x8,
		pfReference = 0x10,
		pfOut = 0x20
	}
}
