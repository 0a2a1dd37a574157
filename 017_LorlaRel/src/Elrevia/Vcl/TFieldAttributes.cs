/*
 * Set form of TFieldAttribute with one bit per ordinal; faFixed, at ordinal 5, is 0x20.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TFieldAttribute))][Serializable][Flags]
	public enum TFieldAttributes : byte {
		faHiddenCol = 0x1,
		faReadonly = 0x2,
		faRequired = 0x4,
		faLink = 0x8,
		faUnNamed = 0x10,
		faFixed = 0x20
	}
}
