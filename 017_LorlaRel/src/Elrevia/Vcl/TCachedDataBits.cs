/*
 * Set form of TCachedDataBit, where each member's bit is 1 shifted by its element ordinal.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TCachedDataBit))][Serializable][Flags]
	public enum TCachedDataBits : byte {
		ciMinValue = 0x1,
		ciMaxValue = 0x2,
		ciParams = 0x4
	}
}
