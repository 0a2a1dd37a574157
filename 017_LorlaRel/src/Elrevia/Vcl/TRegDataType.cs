/*
 * Five data types as byte ordinals, from rdUnknown at 0 through rdBinary at 4.
 */
namespace Elrevia.Vcl {
	public enum TRegDataType : byte {
		rdUnknown = 0x0,
		rdString = 0x1,
		rdExpandString = 0x2,
		rdInteger = 0x3,
		rdBinary = 0x4
	}
}
