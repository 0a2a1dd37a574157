/*
 * Four mask directive bits from 0x1 to 0x8, one for each TMaskDirective element ordinal.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TMaskDirective))][Serializable][Flags]
	public enum TMaskDirectives : byte {
		mdReverseDir = 0x1,
		mdUpperCase = 0x2,
		mdLowerCase = 0x4,
		mdLiteralChar = 0x8
	}
}
