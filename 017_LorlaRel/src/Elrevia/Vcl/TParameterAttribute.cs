/*
 * Three parameter attribute ordinals 0 to 2, serving as the element type of TParameterAttributes.
 */
namespace Elrevia.Vcl {
	public enum TParameterAttribute : byte {
		paSigned = 0x0,
		paNullable = 0x1,
		paLong = 0x2
	}
}
