namespace Imaging.Jpeg
{
  /// <summary>Holds the decoder's row writer: it writes the decoded samples at the given output offset.</summary>
  internal static class SampleWriterHolder
  {
    internal delegate void SampleWriterProc( int offset );
  }

  /// <summary>Holds the decoder's inverse DCT: it transforms the block at the given offset in place.</summary>
  internal static class BlockTransformHolder
  {
    internal delegate void BlockTransform( int offset );
  }

  /// <summary>Holds the decoder's block reader (baseline or one progressive pass); it returns the decode status.</summary>
  internal static class BlockDecoderHolder
  {
    internal delegate int BlockDecoder( int offset, int component );
  }
}
