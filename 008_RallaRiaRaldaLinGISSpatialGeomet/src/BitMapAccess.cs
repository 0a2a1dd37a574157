using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace  RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// Object giving direct access to BitMap data
    /// </summary>
    public class BitMapAccess : IDisposable
    {
        #region member variables
        private Bitmap _inputBitMap;

        private unsafe byte* pBaseInput = null;
        private BitmapData bitMapDataInput = null;
        private int widthInput;
        private int _width;
        private int _height;
        private bool _disposed = false;
        #endregion

        #region construction/destruction
        /// <summary>
        /// Initializes a new instance of the class.
        /// </summary>
        /// <param name="inputBitmap">The input bitmap.</param>
        public BitMapAccess( Bitmap inputBitmap )
        {
            _inputBitMap = inputBitmap;
            _width = _inputBitMap.Width;
            _height = _inputBitMap.Height;

        }
        /// <summary>
        /// Initializes a new instance of the class.
        /// </summary>
        /// <param name="filePath">Path to the image file.</param>
        public BitMapAccess( string filePath )
        {
            // The bitmap is created from a stream that is closed straight away.
            Stream stream = File.Open( filePath, FileMode.Open, FileAccess.Read, FileShare.Read );
            using( Bitmap sourceBitMap = new Bitmap( stream ) )
            {
                _inputBitMap = new Bitmap( sourceBitMap );
            }
            stream.Close();
            _width = _inputBitMap.Width;
            _height = _inputBitMap.Height;
        }
        #endregion

        #region methods

        /// <summary>
        /// Determines whether the specified point is in bitmap.
        /// </summary>
        /// <param name="column">The column.</param>
        /// <param name="row">The row.</param>
        /// <returns>
        /// 	<c>true</c> if the specified point is in image; otherwise, <c>false</c>.
        /// </returns>
        public bool IsPointInBitMap(int column, int row)
        {
            bool returnValue = true;
            // Columns run from 0 to Width-1 and rows from 0 to Height-1.
            if( row >= _height || column >= _width || row < 0 || column < 0 )
                returnValue = false;
            return returnValue;
        }

        /// <summary>
        /// Gets the pixel at the specified column and row; the bitmap must be locked.
        /// </summary>
        public unsafe PixelData GetValue(int column, int row)
        {
            return *(PixelData*)(pBaseInput + row * widthInput + column * 3);
        }

        #region lock/unlock bits
        public unsafe void LockBitMap()
        {
            Rectangle bounding = new Rectangle( 0, 0, _width, _height );
            // Pixels are always locked read-only as 24-bit RGB, 3 bytes per pixel, whatever format
            // the source image has.
            bitMapDataInput = _inputBitMap.LockBits( bounding,
            ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb );
            pBaseInput = (byte*)bitMapDataInput.Scan0;
            // Stride is the length of a row in bytes and can be larger than Width*3, so rows have
            // to be addressed by stride.
            widthInput = bitMapDataInput.Stride;
        }
        public unsafe void UnLockBitMap()
        {
            // Must be paired with a previous LockBitMap, since the stored BitmapData is what gets
            // unlocked.
            _inputBitMap.UnlockBits( bitMapDataInput );
            pBaseInput = (byte*)null;
        }
        #endregion

        #endregion
        public int Width
        {
            get { return _width; }
        }

        public int Height
        {
            get { return _height; }
        }

        #region IDisposable Memebers
        public void Dispose()
        {
            Dispose( true );
        }

        private unsafe void Dispose( bool disposing )
        {

            if( !_disposed )
            {
                if( disposing )
                {
                    // Disposes the bitmap even if it was passed into the constructor, so the
                    // caller must not use it afterwards.
                    _inputBitMap.Dispose();
                    bitMapDataInput = null;
                }
                pBaseInput = null;
            }
            _disposed = true;
        }
        #endregion

    }//class BitMapAccess
}
