/*
 * Set form of TParamType; ptUnknown, at ordinal 0, still takes bit 0x1.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TParamType))][Serializable][Flags]
	public enum TParamTypes : byte {
		ptUnknown = 0x1,
		ptInput = 0x2,
		ptOutput = 0x4,
		ptInputOutput = 0x8,
		ptResult = 0x10
	}
}
