/*
 * Two resync flags, rmExact as 0x1 and rmCenter as 0x2, combinable in one byte.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TResyncModeFlag))][Serializable][Flags]
	public enum TResyncMode : byte {
		rmExact = 0x1,
		rmCenter = 0x2
	}
}
