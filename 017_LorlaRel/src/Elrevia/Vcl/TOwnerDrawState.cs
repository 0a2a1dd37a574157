/*
 * Thirteen owner-draw flags as powers of two from 0x1 to 0x1000. The top bit exceeds a byte, so
 * the set uses ushort.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TOwnerDrawStateFlag))][Serializable][Flags]
	public enum TOwnerDrawState : ushort {
		odSelected = 0x1,
		odGrayed = 0x2,
		odDisabled = 0x4,
		odChecked = 0x8,
		odFocused = 0x10,
		odDefault = 0x20,
		odHotLight = 0x40,
		odInactive = 0x80,
		odNoAccel = 0x100,
		odNoFocusRect = 0x200,
		odReserved1 = 0x400,
		odReserved2 = 0x800,
		odComboBoxEdit = 0x1000
	}
}
