/*
 * Five field kinds as byte ordinals 0 to 4, serving as the element type of TFieldKinds.
 */
namespace Elrevia.Vcl {
	public enum TFieldKind : byte {
		fkData = 0x0,
		fkCalculated = 0x1,
		fkLookup = 0x2,
		fkInternalCalc = 0x3,
		fkAggregate = 0x4
	}
}
