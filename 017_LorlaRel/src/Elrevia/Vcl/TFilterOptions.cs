/*
 * Set form of TFilterOption: ordinal 0 maps to bit 0x1 and ordinal 1 to bit 0x2.
 */
using Elrevia.Delphi;
using System;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TFilterOption))][Serializable][Flags]
	public enum TFilterOptions : byte {
		foCaseInsensitive = 0x1,
		foNoPartialCompare = 0x2
	}
}
