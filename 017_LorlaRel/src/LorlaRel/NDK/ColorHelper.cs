namespace LorlaRel.NDK
{
  /// <summary>Colour helpers of the kernel.</summary>
  public static class ColorHelper
  {
    /// <summary>Packs colour components the Windows way (COLORREF).</summary>
    public static class RgbPacker
    {
      /// <summary>Red in bits 0 to 7, green in 8 to 15, blue in 16 to 23.</summary>
      public static uint ToRgb( byte _r, byte _g, byte _b )
      {
        return ( uint )( _r | ( _g << 8 ) | ( _b << 16 ) );
      }
    }
  }
}
