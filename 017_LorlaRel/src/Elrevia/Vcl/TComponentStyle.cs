/*
 * Four component-style flags in one byte, each a distinct power of two from 0x1 through 0x8.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TComponentStyleFlag))][Serializable][Flags]
	public enum TComponentStyle : byte {
		csInheritable = 0x1,
		csCheckPropAvail = 0x2,
		csSubComponent = 0x4,
		csTransient = 0x8
	}
}
