// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes: TStream, TCustomMemoryStream,
// TMemoryStream and the stream errors), written from the kernel's callers.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  public delegate void TStreamProc(TStream Stream);

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public abstract partial class TStream : MarshalByRefObject
  {
    static TStream()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    public abstract int Read(ref byte[] Buffer, int Offset, int Count);
    public abstract int Write([In] byte[] Buffer, int Offset, int Count);
    public abstract long Seek(long Offset, TSeekOrigin Origin);

    protected internal virtual void SetSize(long NewSize) { }

    public int Read(ref byte[] Buffer, int Count)
    {
      return Read(ref Buffer, 0, Count);
    }

    public int Write([In] byte[] Buffer, int Count)
    {
      return Write(Buffer, 0, Count);
    }

    public int Write([In] byte[] Buffer)
    {
      return Write(Buffer, 0, Buffer.Length);
    }

    public long Seek(int Offset, ushort Origin)
    {
      return Seek((long)Offset, (TSeekOrigin)Origin);
    }

    public void ReadBuffer(ref byte[] Buffer, int Count)
    {
      ReadBuffer(ref Buffer, 0, Count);
    }

    public void ReadBuffer(ref byte[] Buffer, int Offset, int Count)
    {
      if (Count != 0 && Read(ref Buffer, Offset, Count) != Count)
        throw new EReadError("Stream read error");
    }

    public void WriteBuffer([In] byte[] Buffer, int Count)
    {
      WriteBuffer(Buffer, 0, Count);
    }

    public void WriteBuffer([In] byte[] Buffer, int Offset, int Count)
    {
      if (Count != 0 && Write(Buffer, Offset, Count) != Count)
        throw new EWriteError("Stream write error");
    }

    /// <summary>
    /// Copies Count bytes from Source; a Count of 0 copies the whole of Source from its start.
    /// Returns the number of bytes copied.
    /// </summary>
    public long CopyFrom(TStream Source, long Count)
    {
      if (Count == 0)
      {
        Source.Position = 0;
        Count = Source.Size;
      }
      long Result = Count;
      byte[] Buffer = new byte[Count > 0xF000 ? 0xF000 : Count];
      while (Count != 0)
      {
        int N = Count > Buffer.Length ? Buffer.Length : (int)Count;
        Source.ReadBuffer(ref Buffer, N);
        WriteBuffer(Buffer, N);
        Count -= N;
      }
      return Result;
    }

    public long Position
    {
      get { return Seek(0L, TSeekOrigin.soCurrent); }
      set { Seek(value, TSeekOrigin.soBeginning); }
    }

    public virtual long Size
    {
      get
      {
        long Pos = Seek(0L, TSeekOrigin.soCurrent);
        long Result = Seek(0L, TSeekOrigin.soEnd);
        Seek(Pos, TSeekOrigin.soBeginning);
        return Result;
      }
      set { SetSize(value); }
    }

    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ql : Elrevia.Delphi.ClassRef
    {
      public static TStream.ql cci;

      public ql()
      {
        FInstanceTypeHandle = typeof(TStream).TypeHandle;
      }

      static ql()
      {
        cci = new TStream.ql();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TStream).TypeHandle);
      }
    }

    /// <summary>The same class reference under the name the stream wrappers use.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class StreamFactory : TStream.ql
    {
      public static TStream.StreamFactory Instance;

      public StreamFactory()
      {
        FClassParent = TStream.ql.cci;
      }

      static StreamFactory()
      {
        Instance = new TStream.StreamFactory();
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public abstract class TCustomMemoryStream : TStream
  {
    /// <summary>The bytes; only the first btm of them are the stream's content.</summary>
    protected internal byte[] FMemory = new byte[0];
    /// <summary>Size of the content.</summary>
    protected internal long btm;
    /// <summary>Current position.</summary>
    protected internal long dxSnPDecA;

    public override int Read(ref byte[] Buffer, int Offset, int Count)
    {
      if (dxSnPDecA >= 0 && Count >= 0)
      {
        long N = btm - dxSnPDecA;
        if (N > 0)
        {
          if (N > Count) N = Count;
          Array.Copy(FMemory, dxSnPDecA, Buffer, Offset, N);
          dxSnPDecA += N;
          return (int)N;
        }
      }
      return 0;
    }

    public override long Seek(long Offset, TSeekOrigin Origin)
    {
      switch (Origin)
      {
        case TSeekOrigin.soBeginning: dxSnPDecA = Offset; break;
        case TSeekOrigin.soCurrent: dxSnPDecA += Offset; break;
        case TSeekOrigin.soEnd: dxSnPDecA = btm + Offset; break;
      }
      return dxSnPDecA;
    }

    public override long Size
    {
      get { return btm; }
      set { SetSize(value); }
    }

    public void SaveToStream(TStream Stream)
    {
      if (btm != 0) Stream.WriteBuffer(FMemory, (int)btm);
    }

    public void SaveToFile(string FileName)
    {
      using (System.IO.FileStream F = new System.IO.FileStream(FileName, System.IO.FileMode.Create))
        F.Write(FMemory, 0, (int)btm);
    }

    /// <summary>The buffer itself: it may be longer than Size.</summary>
    public byte[] Memory
    {
      get { return FMemory; }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class StreamClassRef : TStream.ql
    {
      public static TCustomMemoryStream.StreamClassRef btn;

      public StreamClassRef()
      {
        FInstanceTypeHandle = typeof(TCustomMemoryStream).TypeHandle;
        FClassParent = TStream.ql.cci;
      }

      static StreamClassRef()
      {
        btn = new TCustomMemoryStream.StreamClassRef();
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TMemoryStream : TCustomMemoryStream, IDisposable
  {
    internal int FCapacity;

    public TMemoryStream() { }

    public virtual void Dispose()
    {
      Clear();
    }

    public void Clear()
    {
      SetCapacity(0);
      btm = 0;
      dxSnPDecA = 0;
    }

    public void LoadFromStream(TStream Stream)
    {
      Stream.Position = 0;
      long Count = Stream.Size;
      SetSize(Count);
      if (Count != 0)
      {
        byte[] Buf = FMemory;
        Stream.ReadBuffer(ref Buf, (int)Count);
      }
    }

    public void LoadFromFile(string FileName)
    {
      byte[] Data = System.IO.File.ReadAllBytes(FileName);
      SetSize(Data.Length);
      Array.Copy(Data, FMemory, Data.Length);
    }

    protected internal void SetCapacity(int NewCapacity)
    {
      FMemory = Realloc(ref NewCapacity);
      FCapacity = NewCapacity;
    }

    public int Capacity
    {
      get { return FCapacity; }
      set { SetCapacity(value); }
    }

    protected internal override void SetSize(long NewSize)
    {
      long OldPosition = dxSnPDecA;
      SetCapacity((int)NewSize);
      btm = NewSize;
      if (OldPosition > NewSize) Seek(0L, TSeekOrigin.soEnd);
    }

    /// <summary>
    /// Returns the buffer for NewCapacity bytes, rounded up to 8 KB blocks; the content is kept.
    /// </summary>
    protected internal virtual byte[] Realloc(ref int NewCapacity)
    {
      const int MemoryDelta = 0x2000;
      if (NewCapacity > 0 && NewCapacity != btm)
        NewCapacity = (NewCapacity + (MemoryDelta - 1)) & ~(MemoryDelta - 1);
      byte[] Result = FMemory;
      if (NewCapacity != FCapacity || Result == null)
      {
        // A failed allocation surfaces as the CLR's OutOfMemoryException, whereas Delphi's
        // TMemoryStream.Realloc raises an EStreamError. A capacity of 0 also gives an empty array
        // here, while Delphi frees the buffer and returns nil.
        Result = new byte[NewCapacity];
        if (FMemory != null)
          Array.Copy(FMemory, Result, Math.Min(FMemory.Length, NewCapacity));
      }
      return Result;
    }

    public override int Write([In] byte[] Buffer, int Offset, int Count)
    {
      if (dxSnPDecA >= 0 && Count >= 0)
      {
        long Pos = dxSnPDecA + Count;
        if (Pos > 0)
        {
          if (Pos > btm)
          {
            if (Pos > FCapacity) SetCapacity((int)Pos);
            btm = Pos;
          }
          Array.Copy(Buffer, Offset, FMemory, dxSnPDecA, Count);
          dxSnPDecA = Pos;
          return Count;
        }
      }
      return 0;
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class od : TCustomMemoryStream.StreamClassRef
    {
      public static TMemoryStream.od bto;
      /// <summary>The same class reference under the name TADOBlobStream's class reference reads.</summary>
      public static TMemoryStream.od byj { get { return bto; } }

      public od()
      {
        FInstanceTypeHandle = typeof(TMemoryStream).TypeHandle;
        FClassParent = TCustomMemoryStream.StreamClassRef.btn;
      }

      static od()
      {
        bto = new TMemoryStream.od();
      }

      public virtual object CreateInstance()
      {
        return new TMemoryStream();
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EStreamError : Exception
  {
    public EStreamError() : base() { }
    public EStreamError(string message) : base(message) { }
    public EStreamError(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(EStreamError.jc Self, [In] string Msg, [In] params object[] Args)
    {
      return Elrevia.Vcl.ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class jc : Elrevia.Delphi.ClassRef
    {
      public static EStreamError.jc biv;

      public jc()
      {
        FInstanceTypeHandle = typeof(EStreamError).TypeHandle;
      }

      static jc()
      {
        biv = new EStreamError.jc();
      }

      public virtual object CreateInstance(string message)
      {
        return new EStreamError(message);
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EReadError : EFilerError
  {
    public EReadError(string message) : base(message) { }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EWriteError : EFilerError
  {
    public EWriteError(string message) : base(message) { }
  }
}
