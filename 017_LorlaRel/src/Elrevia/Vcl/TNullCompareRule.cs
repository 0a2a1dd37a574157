/*
 * Error, strict and loose null comparison rules as byte ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TNullCompareRule : byte {
		ncrError = 0x0,
		ncrStrict = 0x1,
		ncrLoose = 0x2
	}
}
