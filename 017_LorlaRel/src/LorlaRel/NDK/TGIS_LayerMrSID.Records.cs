namespace LorlaRel.NDK
{
  /// <summary>What PrepareLayer hands setupWorldFile: the image's georeference read from the MrSID library.</summary>
  internal static class az
  {
    internal struct GeoReference
    {
      public double ScaleX;
      public double ScaleY;
      public double OriginX;
      public double OriginY;
      public TGIS_Extent Extent;
    }
  }

  /// <summary>What getNativeLine hands memoryCopyNative: the strip buffer, where the line starts in it and the sample size.</summary>
  internal static class av
  {
    internal struct NativeLineRequest
    {
      /// <summary>Bytes of one sample.</summary>
      public int SampleSize;
      public byte[] Buffer;
      public int Offset;
    }
  }
}

namespace ByteRecords2
{
  /// <summary>
  ///   What ReadLineBytes hands memoryCopy: Length bytes from Data at Capacity (the offset of
  ///   the line in the strip) go to the caller's buffer at TargetOffset.
  /// </summary>
  internal struct CopyRecord
  {
    public int Length;
    public int TargetOffset;
    public byte[] Data;
    public int Capacity;

    /// <summary>The byte count of a line, as the record's Length gives it.</summary>
    public int Bytes_Placeholder_Guard(int _bytes)
    {
      return _bytes;
    }
  }
}
