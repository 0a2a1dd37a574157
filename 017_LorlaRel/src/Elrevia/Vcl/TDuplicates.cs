/*
 * Ignore, accept or error on duplicates, as byte ordinals 0 to 2.
 */
namespace Elrevia.Vcl {
	public enum TDuplicates : byte {
		dupIgnore = 0x0,
		dupAccept = 0x1,
		dupError = 0x2
	}
}
