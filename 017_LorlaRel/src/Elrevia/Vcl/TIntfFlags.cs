/*
 * Set form of TIntfFlag, whose bit values equal those of TIntfFlagsBase member for member.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TIntfFlag))][Serializable][Flags]
	public enum TIntfFlags : byte {
		ifHasGuid = 0x1,
		ifDispInterface = 0x2,
		ifDispatch = 0x4
	}
}
