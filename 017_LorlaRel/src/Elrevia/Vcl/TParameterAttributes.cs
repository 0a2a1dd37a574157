/*
 * Set form of TParameterAttribute, with bits 0x1, 0x2 and 0x4.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TParameterAttribute))][Serializable][Flags]
	public enum TParameterAttributes : byte {
		paSigned = 0x1,
		paNullable = 0x2,
		paLong = 0x4
	}
}
