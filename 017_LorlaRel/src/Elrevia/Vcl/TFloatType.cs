/*
 * Five float types as byte ordinals 0 to 4, with ftSingle at zero.
 */
namespace Elrevia.Vcl {
	public enum TFloatType : byte {
		ftSingle = 0x0,
		ftDouble = 0x1,
		ftExtended = 0x2,
		ftComp = 0x3,
		ftCurr = 0x4
	}
}
