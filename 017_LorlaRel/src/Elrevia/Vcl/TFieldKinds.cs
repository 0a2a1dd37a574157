/*
 * Set form of TFieldKind; fkAggregate, at ordinal 4, maps to 1 << 4 = 0x10.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TFieldKind))][Serializable][Flags]
	public enum TFieldKinds : byte {
		fkData = 0x1,
		fkCalculated = 0x2,
		fkLookup = 0x4,
		fkInternalCalc = 0x8,
		fkAggregate = 0x10
	}
}
