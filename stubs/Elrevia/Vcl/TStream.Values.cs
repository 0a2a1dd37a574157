// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes): TStream's reads and writes of a
// single value (Read(ref x, Count), Write(x, Count), ReadBuffer/WriteBuffer likewise), written
// from the kernel's callers. Count bytes of the value go through the stream, little-endian; a
// value read short keeps its other bytes.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  public abstract partial class TStream
  {
    public int Read<T>(ref T Buffer, int Count) where T : struct
    {
      if (Count <= 0) return 0;
      byte[] Bytes = new byte[Count];
      int N = Read(ref Bytes, 0, Count);
      if (N > 0)
      {
        byte[] Value = ValueToBytes(Buffer);
        Array.Copy(Bytes, Value, Math.Min(N, Value.Length));
        Buffer = BytesToValue<T>(Value);
      }
      return N;
    }

    public int Read<T>(ref T Buffer) where T : struct
    {
      return Read(ref Buffer, ValueToBytes(Buffer).Length);
    }

    public void ReadBuffer<T>(ref T Buffer, int Count) where T : struct
    {
      if (Count != 0 && Read(ref Buffer, Count) != Count)
        throw new EReadError("Stream read error");
    }

    public void ReadBuffer<T>(ref T Buffer) where T : struct
    {
      ReadBuffer(ref Buffer, ValueToBytes(Buffer).Length);
    }

    public void ReadBuffer(byte[] Buffer, int Count)
    {
      ReadBuffer(ref Buffer, 0, Count);
    }

    public int Write<T>(T Buffer, int Count) where T : struct
    {
      if (Count <= 0) return 0;
      byte[] Bytes = new byte[Count];
      byte[] Value = ValueToBytes(Buffer);
      Array.Copy(Value, Bytes, Math.Min(Count, Value.Length));
      return Write(Bytes, 0, Count);
    }

    public int Write<T>(T Buffer) where T : struct
    {
      byte[] Value = ValueToBytes(Buffer);
      return Write(Value, 0, Value.Length);
    }

    public void WriteBuffer<T>(T Buffer, int Count) where T : struct
    {
      if (Count != 0 && Write(Buffer, Count) != Count)
        throw new EWriteError("Stream write error");
    }

    public void WriteBuffer<T>(T Buffer) where T : struct
    {
      WriteBuffer(Buffer, ValueToBytes(Buffer).Length);
    }

    /// <summary>The value's bytes, little-endian (a char is two bytes, a bool one).</summary>
    static byte[] ValueToBytes<T>(T Value) where T : struct
    {
      object O = Value;
      if (O is Enum) O = Convert.ChangeType(O, Enum.GetUnderlyingType(typeof(T)));
      byte[] Result;
      switch (O)
      {
        case byte B: return new byte[] { B };
        case sbyte Sb: return new byte[] { (byte)Sb };
        case bool Bo: return new byte[] { (byte)(Bo ? 1 : 0) };
        case short S: Result = BitConverter.GetBytes(S); break;
        case ushort Us: Result = BitConverter.GetBytes(Us); break;
        case char C: Result = BitConverter.GetBytes(C); break;
        case int I: Result = BitConverter.GetBytes(I); break;
        case uint Ui: Result = BitConverter.GetBytes(Ui); break;
        case long L: Result = BitConverter.GetBytes(L); break;
        case ulong Ul: Result = BitConverter.GetBytes(Ul); break;
        case float F: Result = BitConverter.GetBytes(F); break;
        case double D: Result = BitConverter.GetBytes(D); break;
        default:
          Result = new byte[Marshal.SizeOf(typeof(T))];
          GCHandle H = GCHandle.Alloc(Result, GCHandleType.Pinned);
          try { Marshal.StructureToPtr(Value, H.AddrOfPinnedObject(), false); }
          finally { H.Free(); }
          return Result;
      }
      if (!BitConverter.IsLittleEndian) Array.Reverse(Result);
      return Result;
    }

    static T BytesToValue<T>(byte[] Bytes) where T : struct
    {
      Type Kind = typeof(T).IsEnum ? Enum.GetUnderlyingType(typeof(T)) : typeof(T);
      byte[] B = Bytes;
      if (!BitConverter.IsLittleEndian && B.Length > 1)
      {
        B = (byte[])Bytes.Clone();
        Array.Reverse(B);
      }
      object O;
      if (Kind == typeof(byte)) O = B[0];
      else if (Kind == typeof(sbyte)) O = (sbyte)B[0];
      else if (Kind == typeof(bool)) O = B[0] != 0;
      else if (Kind == typeof(short)) O = BitConverter.ToInt16(B, 0);
      else if (Kind == typeof(ushort)) O = BitConverter.ToUInt16(B, 0);
      else if (Kind == typeof(char)) O = BitConverter.ToChar(B, 0);
      else if (Kind == typeof(int)) O = BitConverter.ToInt32(B, 0);
      else if (Kind == typeof(uint)) O = BitConverter.ToUInt32(B, 0);
      else if (Kind == typeof(long)) O = BitConverter.ToInt64(B, 0);
      else if (Kind == typeof(ulong)) O = BitConverter.ToUInt64(B, 0);
      else if (Kind == typeof(float)) O = BitConverter.ToSingle(B, 0);
      else if (Kind == typeof(double)) O = BitConverter.ToDouble(B, 0);
      else
      {
        GCHandle H = GCHandle.Alloc(Bytes, GCHandleType.Pinned);
        try { return (T)Marshal.PtrToStructure(H.AddrOfPinnedObject(), typeof(T)); }
        finally { H.Free(); }
      }
      return typeof(T).IsEnum ? (T)Enum.ToObject(typeof(T), O) : (T)O;
    }
  }
}
