// Stand-in for the Delphi VCL runtime: TReader and TWriter (Elrevia.Vcl.Classes), written from the
// kernel's callers. They read and write the binary property values of the VCL streaming format
// (a type tag, then the value) and the properties a component defines with DefineProperty.
// Published properties found by RTTI are not streamed here.
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Text;

namespace Elrevia.Vcl
{
  public delegate void TReaderProc(TReader Reader);
  public delegate void TWriterProc(TWriter Writer);

  /// <summary>The type tags of streamed values.</summary>
  internal static class TValueTag
  {
    public const byte vaNull = 0, vaInt8 = 2, vaInt16 = 3, vaInt32 = 4, vaString = 6, vaFalse = 8,
      vaTrue = 9, vaIdent = 7, vaNil = 13, vaBinary = 10, vaLString = 12, vaWString = 18, vaUTF8String = 20;
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TReader : TFiler, IDisposable
  {
    internal Component FParent;
    /// <summary>The property being read; DefineProperty runs the reader of this one only.</summary>
    internal string FPropName;
    internal bool FCanHandleExcepts;

    public TReader(TStream Stream, int BufSize) : base(Stream, BufSize) { }

    public virtual void Dispose()
    {
      // Gives the bytes read ahead back to the stream.
      if (FBufEnd > FBufPos) FStream.Seek(FBufPos - FBufEnd, TSeekOrigin.soCurrent);
      FBufPos = FBufEnd = 0;
    }

    public override void FlushBuffer()
    {
      Dispose();
    }

    private void ReadBuffer()
    {
      FBufEnd = FStream.Read(ref FBuffer, 0, FBuffer.Length);
      if (FBufEnd == 0) throw new EReadError("Stream read error");
      FBufPos = 0;
    }

    public void Read(byte[] Buf, int Count)
    {
      int Offset = 0;
      while (Count > 0)
      {
        if (FBufPos == FBufEnd) ReadBuffer();
        int N = Math.Min(Count, FBufEnd - FBufPos);
        Array.Copy(FBuffer, FBufPos, Buf, Offset, N);
        FBufPos += N;
        Offset += N;
        Count -= N;
      }
    }

    private byte ReadByte()
    {
      if (FBufPos == FBufEnd) ReadBuffer();
      return FBuffer[FBufPos++];
    }

    private byte[] ReadBytes(int Count)
    {
      byte[] B = new byte[Count];
      Read(B, Count);
      return B;
    }

    private int ReadInt32()
    {
      return BitConverter.ToInt32(ReadBytes(4), 0);
    }

    public byte ReadValue() { return ReadByte(); }

    public byte NextValue()
    {
      byte Result = ReadByte();
      FBufPos--;
      return Result;
    }

    public bool EndOfList()
    {
      return NextValue() == TValueTag.vaNull;
    }

    public void ReadListEnd()
    {
      if (ReadByte() != TValueTag.vaNull) throw new EReadError("Invalid property value");
    }

    public bool ReadBoolean()
    {
      return ReadByte() == TValueTag.vaTrue;
    }

    public int ReadInteger()
    {
      switch (ReadByte())
      {
        case TValueTag.vaInt8: return (sbyte)ReadByte();
        case TValueTag.vaInt16: return BitConverter.ToInt16(ReadBytes(2), 0);
        case TValueTag.vaInt32: return ReadInt32();
        default: throw new EReadError("Invalid property value");
      }
    }

    private string ReadStringValue(byte Tag)
    {
      switch (Tag)
      {
        case TValueTag.vaString: return Encoding.Default.GetString(ReadBytes(ReadByte()));
        case TValueTag.vaLString: return Encoding.Default.GetString(ReadBytes(ReadInt32()));
        case TValueTag.vaWString: return Encoding.Unicode.GetString(ReadBytes(ReadInt32() * 2));
        case TValueTag.vaUTF8String: return Encoding.UTF8.GetString(ReadBytes(ReadInt32()));
        default: throw new EReadError("Invalid property value");
      }
    }

    public string ReadString() { return ReadStringValue(ReadByte()); }

    public string ReadWideString() { return ReadStringValue(ReadByte()); }

    /// <summary>An identifier value: a name, or False, True, nil or Null.</summary>
    public string ReadIdent()
    {
      switch (ReadByte())
      {
        case TValueTag.vaIdent: return ReadStr();
        case TValueTag.vaFalse: return "False";
        case TValueTag.vaTrue: return "True";
        case TValueTag.vaNil: return "nil";
        case TValueTag.vaNull: return "Null";
        default: throw new EReadError("Invalid property value");
      }
    }

    public string ReadStr()
    {
      return Encoding.Default.GetString(ReadBytes(ReadByte()));
    }

    public override void DefineProperty([In] string Name, TReaderProc ReadData, TWriterProc WriteData, bool HasData)
    {
      if (FPropName != null && ReadData != null && string.Equals(Name, FPropName, StringComparison.OrdinalIgnoreCase))
      {
        ReadData(this);
        FPropName = null;
      }
    }

    public override void DefineBinaryProperty([In] string Name, TStreamProc ReadData, TStreamProc WriteData, bool HasData)
    {
      if (FPropName != null && ReadData != null && string.Equals(Name, FPropName, StringComparison.OrdinalIgnoreCase))
      {
        if (ReadByte() != TValueTag.vaBinary) throw new EReadError("Invalid property value");
        int Count = ReadInt32();
        TMemoryStream S = new TMemoryStream();
        try
        {
          S.SetSize(Count);
          Read(S.FMemory, Count);
          ReadData(S);
        }
        finally { S.Dispose(); }
        FPropName = null;
      }
    }

    /// <summary>Reads (name, value) pairs up to the end marker into the properties Instance defines.</summary>
    public void ReadData(Component Instance)
    {
      IPersistentComponent P = Instance as IPersistentComponent;
      // Only the property list is read. Delphi's ReadData goes on to read a second list of child
      // components, which ends with its own vaNull, so data holding that second list leaves its
      // bytes unread here.
      while (!EndOfList())
      {
        FPropName = ReadStr();
        if (P != null) P.DefineProperties(this);
        if (FPropName != null) throw new EReadError(string.Format("Error reading {0}.{1}", Instance.GetType().Name, FPropName));
      }
      ReadListEnd();
    }

    public Component Parent
    {
      get { return FParent; }
      set { FParent = value; }
    }

    public bool CanHandleExceptions { get { return FCanHandleExcepts; } }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TWriter : TFiler, IDisposable
  {
    /// <summary>The property name written before the next value, when DefineProperty writes one.</summary>
    internal string FPropPath;

    public TWriter(TStream Stream, int BufSize) : base(Stream, BufSize) { }

    public virtual void Dispose()
    {
      FlushBuffer();
    }

    public override void FlushBuffer()
    {
      if (FBufPos > 0) FStream.WriteBuffer(FBuffer, FBufPos);
      FBufPos = 0;
    }

    public void Write(byte[] Buf, int Count)
    {
      int Offset = 0;
      while (Count > 0)
      {
        if (FBufPos == FBuffer.Length) FlushBuffer();
        int N = Math.Min(Count, FBuffer.Length - FBufPos);
        Array.Copy(Buf, Offset, FBuffer, FBufPos, N);
        FBufPos += N;
        Offset += N;
        Count -= N;
      }
    }

    private void WriteByte(byte B)
    {
      Write(new byte[] { B }, 1);
    }

    private void WriteInt32(int V)
    {
      Write(BitConverter.GetBytes(V), 4);
    }

    public void WriteValue(byte Value) { WriteByte(Value); }

    public void WriteListEnd() { WriteByte(TValueTag.vaNull); }

    public void WriteBoolean(bool Value)
    {
      WriteByte(Value ? TValueTag.vaTrue : TValueTag.vaFalse);
    }

    public void WriteInteger(int Value)
    {
      if (Value >= sbyte.MinValue && Value <= sbyte.MaxValue)
      {
        WriteByte(TValueTag.vaInt8);
        WriteByte((byte)(sbyte)Value);
      }
      else if (Value >= short.MinValue && Value <= short.MaxValue)
      {
        WriteByte(TValueTag.vaInt16);
        Write(BitConverter.GetBytes((short)Value), 2);
      }
      else
      {
        WriteByte(TValueTag.vaInt32);
        WriteInt32(Value);
      }
    }

    public void WriteString([In] string Value)
    {
      byte[] B = Encoding.Default.GetBytes(Value ?? string.Empty);
      if (B.Length <= 255)
      {
        WriteByte(TValueTag.vaString);
        WriteByte((byte)B.Length);
      }
      else
      {
        WriteByte(TValueTag.vaLString);
        WriteInt32(B.Length);
      }
      Write(B, B.Length);
    }

    public void WriteWideString([In] string Value)
    {
      byte[] B = Encoding.Unicode.GetBytes(Value ?? string.Empty);
      WriteByte(TValueTag.vaWString);
      WriteInt32(B.Length / 2);
      Write(B, B.Length);
    }

    public void WriteStr([In] string Value)
    {
      byte[] B = Encoding.Default.GetBytes(Value ?? string.Empty);
      if (B.Length > 255) Array.Resize(ref B, 255);
      WriteByte((byte)B.Length);
      Write(B, B.Length);
    }

    public override void DefineProperty([In] string Name, TReaderProc ReadData, TWriterProc WriteData, bool HasData)
    {
      if (HasData && WriteData != null)
      {
        // The name is written on its own; Delphi's WritePropName puts FPropPath in front of it,
        // and this stub never reads FPropPath.
        WriteStr(Name);
        WriteData(this);
      }
    }

    public override void DefineBinaryProperty([In] string Name, TStreamProc ReadData, TStreamProc WriteData, bool HasData)
    {
      if (HasData && WriteData != null)
      {
        WriteStr(Name);
        TMemoryStream S = new TMemoryStream();
        try
        {
          WriteData(S);
          WriteByte(TValueTag.vaBinary);
          WriteInt32((int)S.Size);
          Write(S.FMemory, (int)S.Size);
        }
        finally { S.Dispose(); }
      }
    }

    /// <summary>Writes the properties Instance defines, then the end marker.</summary>
    public void WriteData(Component Instance)
    {
      IPersistentComponent P = Instance as IPersistentComponent;
      if (P != null) P.DefineProperties(this);
      // Only one end marker is written; Delphi's WriteData also writes the child components, each
      // from GetChildren, and then a second end marker.
      WriteListEnd();
    }
  }
}
