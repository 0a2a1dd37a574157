/*
 * Six field attribute ordinals 0 to 5, serving as the element type of TFieldAttributes.
 */
namespace Elrevia.Vcl {
	public enum TFieldAttribute : byte {
		faHiddenCol = 0x0,
		faReadonly = 0x1,
		faRequired = 0x2,
		faLink = 0x3,
		faUnNamed = 0x4,
		faFixed = 0x5
	}
}
