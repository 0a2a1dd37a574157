/*
 * Names three information classes as uint ordinals 0 to 2, starting at AclInfoPad.
 */
namespace Elrevia.Vcl {
	public enum TAclInformationClass : uint {
		AclInfoPad = 0x0,
		AclRevisionInformation = 0x1,
		AclSizeInformation = 0x2
	}
}
