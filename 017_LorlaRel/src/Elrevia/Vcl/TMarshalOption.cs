/*
 * Two marshal options, moMarshalAll as 0 and moMarshalModifiedOnly as 1, in a byte.
 */
namespace Elrevia.Vcl {
	public enum TMarshalOption : byte {
		moMarshalAll = 0x0,
		moMarshalModifiedOnly = 0x1
	}
}
