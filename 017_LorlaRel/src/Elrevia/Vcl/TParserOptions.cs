/*
 * Set form of TParserOption; poFieldDepend, at ordinal 5, is 1 << 5 = 0x20, the highest bit used.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TParserOption))][Serializable][Flags]
	public enum TParserOptions : byte {
		poExtSyntax = 0x1,
		poAggregate = 0x2,
		poDefaultExpr = 0x4,
		poUseOrigNames = 0x8,
		poFieldNameGiven = 0x10,
		poFieldDepend = 0x20
	}
}
