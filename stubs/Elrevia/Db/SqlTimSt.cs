// Stand-in for the Delphi data-access unit SqlTimSt, outside the kernel's runtime: the SQL time stamp
// (TSQLTimeStamp, 16 bytes as a record buffer holds it) and the unit's variant helpers, written from their
// callers in 017_LorlaRel (TField, TSQLTimeStampField, TFilterExpr, Db).
using System;
using System.Globalization;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  public struct TSQLTimeStamp
  {
    public short Year;
    public ushort Month;
    public ushort Day;
    public ushort Hour;
    public ushort Minute;
    public ushort Second;
    public uint Fractions;

    public static TSQLTimeStamp Empty()
    {
      return new TSQLTimeStamp();
    }

    public bool IsEmpty { get { return Year == 0 && Month == 0 && Day == 0; } }

    public DateTime ToDateTime()
    {
      return new DateTime(Year, Month, Day, Hour, Minute, Second).AddMilliseconds(Fractions);
    }

    public static TSQLTimeStamp FromDateTime(DateTime Value)
    {
      TSQLTimeStamp result = new TSQLTimeStamp();
      result.Year = (short)Value.Year;
      result.Month = (ushort)Value.Month;
      result.Day = (ushort)Value.Day;
      result.Hour = (ushort)Value.Hour;
      result.Minute = (ushort)Value.Minute;
      result.Second = (ushort)Value.Second;
      result.Fractions = (uint)Value.Millisecond;
      return result;
    }

    public static explicit operator TSQLTimeStamp(TDateTime Value)
    {
      return FromDateTime(TDateTime.Epoch.AddDays(Value.Value));
    }

    public static explicit operator TDateTime(TSQLTimeStamp Value)
    {
      return Value.IsEmpty ? new TDateTime(0) : (TDateTime)Value.ToDateTime();
    }

    public static TSQLTimeStamp Parse(string Value)
    {
      return FromDateTime(DateTime.Parse(Value, CultureInfo.CurrentCulture));
    }

    /// <summary>The 16 bytes of the record-buffer form.</summary>
    public static byte[] ToBytes(TSQLTimeStamp Value)
    {
      byte[] result = new byte[Marshal.SizeOf(typeof(TSQLTimeStamp))];
      GCHandle handle = GCHandle.Alloc(result, GCHandleType.Pinned);
      try
      {
        Marshal.StructureToPtr(Value, handle.AddrOfPinnedObject(), false);
      }
      finally
      {
        handle.Free();
      }
      return result;
    }

    /// <summary>The time stamp as text; an empty Format gives the general date and time.</summary>
    public string ToString(string Format)
    {
      if (IsEmpty)
        return "";
      return string.IsNullOrEmpty(Format) ? ToDateTime().ToString(CultureInfo.CurrentCulture) : ToDateTime().ToString(Format, CultureInfo.CurrentCulture);
    }

    public override string ToString()
    {
      return ToString("");
    }
  }
}

namespace Elrevia.Vcl.Units
{
  public sealed class SqlTimSt
  {
    /// <summary>The variant type code of a SQL time stamp (the first custom variant type).</summary>
    public static int VarSQLTimeStamp()
    {
      return 0x10F;
    }

    /// <summary>A SQL time stamp held in a variant: the boxed time stamp.</summary>
    public static object VarSQLTimeStampCreate(TSQLTimeStamp Value)
    {
      return Value;
    }

    /// <summary>The time stamp of a variant holding one, a DateTime or a date text.</summary>
    public static TSQLTimeStamp VarToSQLTimeStamp(object Value)
    {
      if (Value is TSQLTimeStamp)
        return (TSQLTimeStamp)Value;
      if (Value is DateTime)
        return TSQLTimeStamp.FromDateTime((DateTime)Value);
      if (Value is TDateTime)
        return (TSQLTimeStamp)(TDateTime)Value;
      if (Value is string)
        return TSQLTimeStamp.Parse((string)Value);
      return TSQLTimeStamp.FromDateTime(Convert.ToDateTime(Value, CultureInfo.CurrentCulture));
    }
  }
}
