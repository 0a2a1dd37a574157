// The kernel's stream over an OLE structured-storage stream (Elrevia.Vcl.IStream), which
// Storage.StorageReader.OpenStream hands out for the streams of a DGN file.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  /// <summary>
  /// Presents an OLE structured-storage stream as a TStream. Each call goes through a managed array
  /// and a small unmanaged cell that receives the byte count or the new position, and OleCheck
  /// turns a failing result into an exception.
  /// </summary>
  public class TGIS_OleStream : Elrevia.Vcl.TStream
  {
    internal Elrevia.Vcl.IStream FStream;

    public TGIS_OleStream(Elrevia.Vcl.IStream _stream)
    {
      FStream = _stream;
    }

    public override int Read(ref byte[] Buffer, int Offset, int Count)
    {
      // The IStream call fills data from index 0, so only the bytes it reports are copied to
      // Buffer at Offset. For example, asking for 100 bytes when 40 remain copies 40 and returns
      // 40; at the end of the stream it returns 0.
      byte[] data = new byte[Count];
      // This cell receives the 32-bit count the stream writes back. The finally block frees it
      // even when OleCheck throws.
      IntPtr done = Marshal.AllocHGlobal(4);
      try
      {
        Elrevia.Vcl.Units.ComObj.OleCheck(FStream.Read(data, Count, done));
        int result = Marshal.ReadInt32(done);
        Array.Copy(data, 0, Buffer, Offset, result);
        return result;
      }
      finally
      {
        Marshal.FreeHGlobal(done);
      }
    }

    public override int Write([In] byte[] Buffer, int Offset, int Count)
    {
      // The slice is copied first because the IStream call writes from index 0 of the array it is
      // given.
      byte[] data = new byte[Count];
      Array.Copy(Buffer, Offset, data, 0, Count);
      IntPtr done = Marshal.AllocHGlobal(4);
      try
      {
        Elrevia.Vcl.Units.ComObj.OleCheck(FStream.Write(data, Count, done));
        return Marshal.ReadInt32(done);
      }
      finally
      {
        Marshal.FreeHGlobal(done);
      }
    }

    /// <summary>The STREAM_SEEK origins have the order of TSeekOrigin.</summary>
    public override long Seek(long Offset, Elrevia.Vcl.TSeekOrigin Origin)
    {
      // This cell receives the 64-bit position the stream reports after the seek.
      IntPtr position = Marshal.AllocHGlobal(8);
      try
      {
        // The value returned is the absolute position the stream reports, not the Offset that was
        // passed in.
        Elrevia.Vcl.Units.ComObj.OleCheck(FStream.Seek(Offset, (int)Origin, position));
        return Marshal.ReadInt64(position);
      }
      finally
      {
        Marshal.FreeHGlobal(position);
      }
    }

    protected internal override void SetSize(long NewSize)
    {
      Elrevia.Vcl.Units.ComObj.OleCheck(FStream.SetSize(NewSize));
    }
  }
}
