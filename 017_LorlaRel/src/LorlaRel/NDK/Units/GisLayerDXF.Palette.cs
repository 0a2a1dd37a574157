using System;

namespace LorlaRel.NDK.Units
{
  public sealed partial class GisLayerDXF
  {
    /// <summary>
    ///   The DXF colour index (ACI) palette: red, green and blue of each index 0 to 255, which the
    ///   layer gives its entities and the export looks colours up in. It is built from the index
    ///   scheme:
    ///   0 is black; 1 to 9 are fixed colours: red, yellow, green, cyan, blue, magenta, white,
    ///   dark grey (128) and light grey (192);
    ///   10 to 249 come in groups of ten, one hue a group: (index div 10 - 1) * 15 degrees, so 10
    ///   is red, 50 yellow, 90 green, 130 cyan, 170 blue, 210 magenta; within a group the value
    ///   falls in pairs, 100, 65, 50, 30 and 15 percent of 255, the even index of a pair being the
    ///   full colour and the odd one its half-saturated shade (the lowest component half the value);
    ///   250 to 255 are greys from 51 to 255 in five even steps.
    ///   Components are cut to whole numbers.
    /// </summary>
    public static readonly byte[,] GIS_LAYER_DXF_pal = buildPalette();

    private static byte[,] buildPalette()
    {
      int[] fixedColors = { 0x000000, 0xFF0000, 0xFFFF00, 0x00FF00, 0x00FFFF,
                            0x0000FF, 0xFF00FF, 0xFFFFFF, 0x808080, 0xC0C0C0 };
      double[] values = { 1.0, 0.65, 0.5, 0.3, 0.15 };
      byte[,] pal = new byte[256, 3];
      for ( int i = 0; i < 256; i++ ) {
        double r, g, b;
        if ( i < 10 ) {
          r = ( fixedColors[i] >> 16 ) & 0xFF;
          g = ( fixedColors[i] >> 8 ) & 0xFF;
          b = fixedColors[i] & 0xFF;
        }
        else if ( i < 250 ) {
          double v = 255 * values[( i % 10 ) / 2];
          double low = ( i % 2 == 0 ) ? 0 : v / 2;
          double h = ( i / 10 - 1 ) * 15 / 60.0;
          int sector = ( int )Math.Floor( h );
          double rising = low + ( v - low ) * ( h - sector );
          double falling = v - ( v - low ) * ( h - sector );
          switch ( sector ) {
            case 0:  r = v;       g = rising;  b = low;     break;
            case 1:  r = falling; g = v;       b = low;     break;
            case 2:  r = low;     g = v;       b = rising;  break;
            case 3:  r = low;     g = falling; b = v;       break;
            case 4:  r = rising;  g = low;     b = v;       break;
            default: r = v;       g = low;     b = falling; break;
          }
        }
        else
          r = g = b = 51 + 204 * ( i - 250 ) / 5.0;
        pal[i, 0] = ( byte )r;
        pal[i, 1] = ( byte )g;
        pal[i, 2] = ( byte )b;
      }
      return pal;
    }
  }
}
