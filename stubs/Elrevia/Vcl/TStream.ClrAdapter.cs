// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes), written from its callers: a TStream
// passed where a .NET stream is expected (TBitmap saves and loads images through
// System.Drawing with its TStream). A TCLRStreamWrapper gives back the stream it wraps; any other
// TStream is read, written and positioned through its own methods.
using System;
using System.IO;

namespace Elrevia.Vcl
{
  public abstract partial class TStream
  {
    public static implicit operator Stream(TStream AStream)
    {
      if (AStream == null) return null;
      TCLRStreamWrapper wrapper = AStream as TCLRStreamWrapper;
      return wrapper != null ? wrapper.FHandle : new TStreamClrAdapter(AStream);
    }
  }

  /// <summary>A .NET stream over a TStream; closing it leaves the TStream open.</summary>
  public class TStreamClrAdapter : Stream
  {
    private readonly TStream FStream;
    public TStreamClrAdapter(TStream AStream) { FStream = AStream; }
    public override bool CanRead { get { return true; } }
    public override bool CanSeek { get { return true; } }
    public override bool CanWrite { get { return true; } }
    public override long Length { get { return FStream.Size; } }
    public override long Position { get { return FStream.Position; } set { FStream.Position = value; } }
    public override void Flush() { }
    public override int Read(byte[] buffer, int offset, int count) { return FStream.Read(ref buffer, offset, count); }
    public override void Write(byte[] buffer, int offset, int count) { FStream.Write(buffer, offset, count); }
    public override void SetLength(long value) { FStream.Size = value; }
    public override long Seek(long offset, SeekOrigin origin)
    {
      return FStream.Seek(offset, origin == SeekOrigin.Begin ? TSeekOrigin.soBeginning : origin == SeekOrigin.Current ? TSeekOrigin.soCurrent : TSeekOrigin.soEnd);
    }
  }
}
