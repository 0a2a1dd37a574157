/*
 * Set form of TIndexOption; for example, ixPrimary plus ixUnique is 0x1 | 0x2 = 0x3.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TIndexOption))][Serializable][Flags]
	public enum TIndexOptions : byte {
		ixPrimary = 0x1,
		ixUnique = 0x2,
		ixDescending = 0x4,
		ixCaseInsensitive = 0x8,
		ixExpression = 0x10,
		ixNonMaintained = 0x20
	}
}
