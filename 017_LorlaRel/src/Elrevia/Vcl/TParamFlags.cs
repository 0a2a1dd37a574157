/*
 * Set form of TParamFlag; pfOut, at ordinal 5, is 0x20, and the type matches TParamFlagsBase bit
 * for bit.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TParamFlag))][Serializable][Flags]
	public enum TParamFlags : byte {
		pfVar = 0x1,
		pfConst = 0x2,
		pfArray = 0x4,
		pfAddress = 0x8,
		pfReference = 0x10,
		pfOut = 0x20
	}
}
