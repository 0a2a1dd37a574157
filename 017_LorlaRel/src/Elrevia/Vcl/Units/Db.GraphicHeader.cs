using System;

namespace Elrevia.Vcl
{
  /// <summary>Holds the header that a graphic blob field writes before the picture.</summary>
  internal static class GraphicHeaderHolder
  {
    /// <summary>The graphic header: count (1), header type (0x0100) and the size of the picture that follows.</summary>
    internal struct TGraphicHeader
    {
      public ushort Iv3bqC826;
      public ushort rUgnOKKEh;
      public int fXePKNgqs;
    }
  }
}

namespace Elrevia.Vcl.Units
{
  public sealed partial class Db
  {
    /// <summary>The graphic header as the 8 bytes stored in the blob (little-endian).</summary>
    internal static byte[] afqISustZ( GraphicHeaderHolder.TGraphicHeader header )
    {
      byte[] result = new byte[8];
      BitConverter.GetBytes( header.Iv3bqC826 ).CopyTo( result, 0 );
      BitConverter.GetBytes( header.rUgnOKKEh ).CopyTo( result, 2 );
      BitConverter.GetBytes( header.fXePKNgqs ).CopyTo( result, 4 );
      return result;
    }

    /// <summary>The graphic header read back from the first 8 bytes of a blob.</summary>
    internal static GraphicHeaderHolder.TGraphicHeader jCHCqdU7H( byte[] buffer )
    {
      GraphicHeaderHolder.TGraphicHeader header;
      header.Iv3bqC826 = BitConverter.ToUInt16( buffer, 0 );
      header.rUgnOKKEh = BitConverter.ToUInt16( buffer, 2 );
      header.fXePKNgqs = BitConverter.ToInt32( buffer, 4 );
      return header;
    }
  }
}
