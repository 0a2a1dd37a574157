/*
 * Defines two marker classes that alias Int32 and UInt32 and report that type from GetImplType. It
 * also defines TOleVarData, a 16-byte explicit-layout union in the shape of the Windows VARIANT,
 * where VT tags which overlapping value field is meaningful.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

namespace Elrevia.Vcl
{
  [TAlias(typeof(System.Int32))]
  public class TOldOleEnum : TUniqueTypeModifier
  {
    public static Type GetImplType()
    {
      Type Result = typeof(System.Int32);
      return Result;
    }
  }

  [TAlias(typeof(System.UInt32))]
  public class TOleEnum : TUniqueTypeModifier
  {
    public static Type GetImplType()
    {
      Type Result = typeof(System.UInt32);
      return Result;
    }
  }

  /// <summary>
  /// MS Windows variant type.
  /// </summary>
  [StructLayout(LayoutKind.Explicit, Pack = 1, Size = 16)]
  public partial struct TOleVarData
  {
    /// <summary>
    /// Bytes 0–1 hold VT, 2–3 and 4–7 are reserved, so every value field starts at byte 8.
    /// </summary>
    [FieldOffset(0)] public short VT;
    [FieldOffset(2)] public short _Reserved1;
    [FieldOffset(4)] public int _Reserved2;

    /// <summary>
    /// All value fields overlap at offset 8, so writing one overwrites the others; 8-byte members
    /// fill bytes 8–15, matching Size = 16.
    /// </summary>
    [FieldOffset(8)] public byte bVal;
    [FieldOffset(8)] public short iVal;
    [FieldOffset(8)] public int lVal;
    [FieldOffset(8)] public float fltVal;
    [FieldOffset(8)] public long dblVal;
    [FieldOffset(8)] public WordBool vBool;
    [FieldOffset(8)] public long cyVal;
    [FieldOffset(8)] public long vDate;
    [FieldOffset(8)] public System.IntPtr bStrVal;
    [FieldOffset(8)] public sbyte cVal;
    [FieldOffset(8)] public ushort uiVal;
    [FieldOffset(8)] public uint ulVal;
    [FieldOffset(8)] public int intVal;
    [FieldOffset(8)] public long int64Val;
    [FieldOffset(8)] public IntPtr pArray;
    /// <summary>
    /// Reserved1 and Reserved2 view the whole header and whole payload as one 64-bit value each.
    /// </summary>
    [FieldOffset(0)] public long Reserved1;
    [FieldOffset(8)] public long Reserved2;

    /// <summary>
    /// Ties this struct's type initialization to the ADOInt unit's class constructor.
    /// </summary>
    static TOleVarData()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
    }
  }
}
