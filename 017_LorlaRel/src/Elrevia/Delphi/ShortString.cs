/*
 * Wraps a byte array as a ShortString, converting implicitly to and from byte[] and delegating
 * text conversion to Units.System helpers.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Delphi
{

[StructLayout(LayoutKind.Auto)]
public struct ShortString : IFormattable
{
	public byte[] Data;
	public ShortString(byte[] Value)
	{
		this.Data = Value;
	}
	public static implicit operator ShortString(byte[] Value)
	{
		return new ShortString(Value);
	}
	/// <summary>
	/// Yields the same array the struct holds, not a copy.
	/// </summary>
	public static implicit operator byte[](ShortString Value)
	{
		return Value.Data;
	}
	public override string ToString()
	{
		return Elrevia.Delphi.Units.System.beb(this.Data);
	}
	public string ToString(string AFormat, IFormatProvider AProvider)
	{
		return Elrevia.Delphi.Units.System.bez(this.Data, AFormat, AProvider);
	}
}

}
