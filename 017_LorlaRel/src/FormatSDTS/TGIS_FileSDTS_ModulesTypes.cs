/*
 * Bit set over TGIS_FileSDTS_ModulesType where ModuleNN holds bit NN−1, e.g. Module10 is 0x200;
 * Module17 and Module18 pass 16 bits, which calls for uint.
 */
namespace FormatSDTS {

	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(LorlaRel.NDK.TGIS_FileSDTS_ModulesType))]
	public enum TGIS_FileSDTS_ModulesTypes : uint
	{
		Module01 = 0x1,
		Module02 = 0x2,
		Module03 = 0x4,
		Module04 = 0x8,
		Module05 = 0x10,
		Module06 = 0x20,
		Module07 = 0x40,
		Module08 = 0x80,
		Module09 = 0x100,
		Module10 = 0x200,
		Module11 = 0x400,
		Module12 = 0x800,
		Module13 = 0x1000,
		Module14 = 0x2000,
		Module15 = 0x4000,
		Module16 = 0x8000,
		Module17 = 0x10000,
		Module18 = 0x20000
	}
}
