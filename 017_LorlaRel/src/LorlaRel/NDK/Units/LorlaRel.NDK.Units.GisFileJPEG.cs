/*
 * Turns a bitmap to gray in place and holds JPEG colorspace identifiers plus a small integer
 * lookup table. MakeGray walks each row's pixel bytes through a native pointer, mixes the first
 * three bytes of each pixel into one weighted value, and writes that value back to all three
 * bytes. The step between pixels depends on the bitmap's pixel format.
 */
namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Encapsulation for JPEG decoding.
    /// </summary>
    public sealed class GisFileJPEG {
        #region Constants

        /// <summary>
        ///   Colorspace identifier.
        /// </summary>
        public const byte JPEG_YBR = 0;

        /// <summary>
        ///   Colorspace identifier.
        /// </summary>
        public const byte JPEG_BGR = 1;

        /// <summary>
        ///   Colorspace identifier.
        /// </summary>
        public const byte JPEG_RGB = 2;
        #endregion

        /// <summary>
        ///   Static constructor.
        /// </summary>
        static GisFileJPEG() {
            Reserved();
        }

        /// <summary>
        ///   Convert bitmap to gray.
        /// </summary>
        /// <param name="_bitmap">
        ///   input bitmap
        /// </param>
        public static void MakeGray( Elrevia.Vcl.TBitmap _bitmap ) {
            int x = 0;
            int dst;
            byte b;
            System.IntPtr sl;

            // The last row index is taken once before the loop, so a bitmap with Height 0 runs no
            // iterations.
            for ( int lastRow = _bitmap.Height - 1, row = x; row <= lastRow; row++ ) {
                // The row indexer yields a native pointer to the start of that row, and every
                // Marshal read and write below is relative to it.
                unchecked{ sl = _bitmap[row]; }
                // The offset restarts at 0 for each row, so byte positions never carry over from
                // the previous row's length.
                dst = 0;
                for ( 
                      int lastCol = _bitmap.Width - 1, col = 0;
                      col <= lastCol;
                      col++
                ) {
                    // The weights 0.35, 0.45 and 0.2 add up to 1.0, so the rounded result stays
                    // within 0..255 and fits a byte. For example, bytes 100, 200, 50 give 35 + 90
                    // + 10 = 135.
                    b = (byte)System.Math.Round(
                                                0.35 *
                                                (uint) System.Runtime.
                                                InteropServices.Marshal.ReadByte(
                                                 sl, dst + 0
                                                ) +
                                                0.45 *
                                                (uint) System.Runtime.
                                                InteropServices.Marshal.ReadByte(
                                                 sl, dst + 1
                                                ) +
                                                0.2 *
                                                (uint) System.Runtime.
                                                InteropServices.Marshal.ReadByte(
                                                 sl, dst + 2
                                                )
                                               );
                    System.Runtime.InteropServices.Marshal.WriteByte(
                                                                     sl, dst + 0, b
                                                                    );
                    System.Runtime.InteropServices.Marshal.WriteByte(
                                                                     sl, dst + 1, b
                                                                    );
                    System.Runtime.InteropServices.Marshal.WriteByte(
                                                                     sl, dst + 2, b
                                                                    );
                    // A 24-bit pixel advances 3 bytes and a 32-bit pixel advances 4, which leaves
                    // the fourth byte of a 32-bit pixel unchanged.
                    if ( _bitmap.PixelFormat == Elrevia.Vcl.TPixelFormat.pf24bit ) {
                        dst += 3;
                    }
                    else if ( _bitmap.PixelFormat ==
                              Elrevia.Vcl.TPixelFormat.pf32bit
                            ) {
                        dst += 4;
                    }
                }
            }
        }

        public static void Reserved() {
        }

        private static class JpegFileHolder {
            private static TGIS_FileJPEG fileJpeg;
            private static TGIS_JPEGDecoder decoder;
        }

        /// <summary>
        /// Entry n equals 1 - 2^n for n from 0 to 15, so entry 3 is 1 - 8 = -7.
        /// </summary>
        internal static readonly int[] ExtendTable = new int[] { 0, -1, -3, -7, -15,
                     -31, -63, -127, -255, -511, -1023,
                     -2047, -4095, -8191, -16383, -32767
                   };
    }
}
