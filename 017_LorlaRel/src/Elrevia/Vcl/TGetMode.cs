/*
 * Current, next and prior modes as byte ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TGetMode : byte {
		gmCurrent = 0x0,
		gmNext = 0x1,
		gmPrior = 0x2
	}
}
