// The kernel's zlib decompression stream, which Storage.StorageReader.Decompress copies whole
// (CopyFrom with Count 0 reads Size, then the data from position 0). The zlib data from the
// source's position to its end is inflated on first use; the stream is read-only.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  public class TZDecompressionStream : Elrevia.Vcl.TStream
  {
    internal Elrevia.Vcl.TStream FSource;
    internal byte[] FData;
    internal long FPosition;

    public TZDecompressionStream(Elrevia.Vcl.TStream _source)
    {
      FSource = _source;
    }

    /// <summary>
    /// Skips the two-byte zlib header (method and flags); the Adler-32 trailer is not checked.
    /// </summary>
    internal byte[] Data()
    {
      if (FData == null)
      {
        int length = (int)(FSource.Size - FSource.Position);
        byte[] packed = new byte[length];
        FSource.ReadBuffer(ref packed, length);
        using (System.IO.MemoryStream unpacked = new System.IO.MemoryStream())
        {
          if (length > 2)
          {
            using (System.IO.Compression.DeflateStream inflater = new System.IO.Compression.DeflateStream(
                     new System.IO.MemoryStream(packed, 2, length - 2), System.IO.Compression.CompressionMode.Decompress))
              inflater.CopyTo(unpacked);
          }
          FData = unpacked.ToArray();
        }
      }
      return FData;
    }

    public override int Read(ref byte[] Buffer, int Offset, int Count)
    {
      byte[] data = Data();
      int result = (int)Math.Max(0, Math.Min(Count, data.Length - FPosition));
      Array.Copy(data, FPosition, Buffer, Offset, result);
      FPosition += result;
      return result;
    }

    public override int Write([In] byte[] Buffer, int Offset, int Count)
    {
      throw new Elrevia.Vcl.EStreamError("Invalid stream operation");
    }

    public override long Seek(long Offset, Elrevia.Vcl.TSeekOrigin Origin)
    {
      switch (Origin)
      {
        case Elrevia.Vcl.TSeekOrigin.soBeginning: FPosition = Offset; break;
        case Elrevia.Vcl.TSeekOrigin.soCurrent: FPosition += Offset; break;
        default: FPosition = Data().Length + Offset; break;
      }
      return FPosition;
    }
  }
}
