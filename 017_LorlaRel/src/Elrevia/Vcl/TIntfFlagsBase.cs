/*
 * Same element type and bits as TIntfFlags, so a cast between them preserves every flag.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TIntfFlag))][Serializable][Flags]
	public enum TIntfFlagsBase : byte {
		ifHasGuid = 0x1,
		ifDispInterface = 0x2,
		ifDispatch = 0x4
	}
}
