/*
 * Thirty-eight operator codes numbered without gaps, from coNOTDEFINED at 0 to coASSIGN at 0x25.
 * Inserting a member anywhere but the end would renumber every later code.
 */
namespace Elrevia.Vcl {
	public enum TCANOperator : byte {
		coNOTDEFINED = 0x0,
		coISBLANK = 0x1,
		coNOTBLANK = 0x2,
		coEQ = 0x3,
		coNE = 0x4,
		coGT = 0x5,
		coLT = 0x6,
		coGE = 0x7,
		coLE = 0x8,
		coNOT = 0x9,
		coAND = 0xA,
		coOR = 0xB,
		coTUPLE2 = 0xC,
		coFIELD2 = 0xD,
		coCONST2 = 0xE,
		coMINUS = 0xF,
		coADD = 0x10,
		coSUB = 0x11,
		coMUL = 0x12,
		coDIV = 0x13,
		coMOD = 0x14,
		coREM = 0x15,
		coSUM = 0x16,
		coCOUNT = 0x17,
		coMIN = 0x18,
		coMAX = 0x19,
		coAVG = 0x1A,
		coCONT = 0x1B,
		coUDF2 = 0x1C,
		coCONTINUE2 = 0x1D,
		coLIKE = 0x1E,
		coIN = 0x1F,
		coLIST2 = 0x20,
		coUPPER = 0x21,
		coLOWER = 0x22,
		coFUNC2 = 0x23,
		coLISTELEM2 = 0x24,
		coASSIGN = 0x25
	}
}
