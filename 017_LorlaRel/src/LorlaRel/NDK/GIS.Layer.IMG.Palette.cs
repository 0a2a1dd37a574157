/*
 * Reads one line of a tiled 8-bit palette image into a 24-bit buffer. get8BLine finds the blocks
 * that the requested pixel range touches and has getImgLineSegment fill ByteLineBuffers[0] with
 * that line. It then maps each index through bitmapInfo.bmiColors and the rgbCB correction table.
 */
using System;
using System.Runtime.InteropServices ;
using system = System;

namespace LorlaRel.NDK
{
    public partial class TGIS_LayerIMG
    {
        /// <summary>
        /// Reads a line of an 8-bit single-band image as 24-bit pixels through the palette
        /// (bitmapInfo.bmiColors) and the colour corrections of the params.
        /// </summary>
        protected internal int get8BLine(
            ref byte[] _buffer         ,
            [In] int _offset           ,
            [In] int _linenr           ,
            [In] int _start            ,
            [In] int _bytes
        )
        {
            uint i5       ;
            int i2, i4, ig, p, k, n ;
            try
            {
                // Byte counts are three per pixel. With _start 30 and _bytes 60, the line starts
                // at pixel 10 and spans 20 pixels; with a BlockWidth of 16 that covers blocks ig
                // and ig + 1, starting at p = 10.
                i2 = _bytes / 3 ;
                i4 = _start / 3 ;
                ig = BlocksAcross * ( _linenr / BlockHeight ) ;
                FirstBlock = i4 / BlockWidth + ig ;
                LastBlock = ( i4 + i2 - 1 ) / BlockWidth + ig ;
                p = i4 % BlockWidth ;
                getImgLineSegment( _linenr % BlockHeight, 0, 0 ) ;
                k = 0 ;
                for( n = p ; n < p + i2 ; n++ )
                {
                    i5 = bitmapInfo.bmiColors[ByteLineBuffers[0][n]] ;
                    _buffer[_offset + k] = rgbCB[(byte)( i5 )].rgbtBlue ;
                    _buffer[_offset + k + 1] = rgbCB[(byte)( i5 >> 8 )].rgbtGreen ;
                    _buffer[_offset + k + 2] = rgbCB[(byte)( i5 >> 16 )].rgbtRed ;
                    k += 3 ;
                }
            }
            catch( system.Exception )
            {
                // Any failure, an out-of-range index included, is raised as a file read error that
                // names Path.
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            return _bytes;
        } /* get8BLine */
    }
}
