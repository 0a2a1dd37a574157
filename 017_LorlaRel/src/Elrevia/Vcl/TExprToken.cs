/*
 * Twenty-one expression token kinds as gapless byte ordinals, from etEnd at 0 through etIN at
 * 0x14.
 */
namespace Elrevia.Vcl {
	public enum TExprToken : byte {
		etEnd = 0x0,
		etSymbol = 0x1,
		etName = 0x2,
		etLiteral = 0x3,
		etLParen = 0x4,
		etRParen = 0x5,
		etEQ = 0x6,
		etNE = 0x7,
		etGE = 0x8,
		etLE = 0x9,
		etGT = 0xA,
		etLT = 0xB,
		etADD = 0xC,
		etSUB = 0xD,
		etMUL = 0xE,
		etDIV = 0xF,
		etComma = 0x10,
		etLIKE = 0x11,
		etISNULL = 0x12,
		etISNOTNULL = 0x13,
		etIN = 0x14
	}
}
