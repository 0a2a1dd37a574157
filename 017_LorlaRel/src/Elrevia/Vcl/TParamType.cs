/*
 * Five parameter types as byte ordinals, from ptUnknown at 0 through ptResult at 4.
 */
namespace Elrevia.Vcl {
	public enum TParamType : byte {
		ptUnknown = 0x0,
		ptInput = 0x1,
		ptOutput = 0x2,
		ptInputOutput = 0x3,
		ptResult = 0x4
	}
}
