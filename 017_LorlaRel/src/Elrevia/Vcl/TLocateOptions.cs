/*
 * Set form of TLocateOption, where both options together give 0x1 | 0x2 = 0x3.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TLocateOption))][Serializable][Flags]
	public enum TLocateOptions : byte {
		loCaseInsensitive = 0x1,
		loPartialKey = 0x2
	}
}
