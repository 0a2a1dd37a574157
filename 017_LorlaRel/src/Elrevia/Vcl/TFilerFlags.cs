/*
 * Set form of TFilerFlag, with bits 0x1, 0x2 and 0x4 for ordinals 0 to 2.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TFilerFlag))][Serializable][Flags]
	public enum TFilerFlags : byte {
		ffInherited = 0x1,
		ffChildPos = 0x2,
		ffInline = 0x4
	}
}
