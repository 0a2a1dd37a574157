/*
 * Wraps a native MrSID decoder library as a pixel layer. The library is loaded once per process,
 * and its entry points go into shared static slots of GisLayerMrSID. Each layer then opens its
 * file through the library, retrying with a password if needed, and keeps one strip of decoded
 * rows in PixelBuffer. PrepareLayer reads size, bands and data type and sizes that buffer;
 * setupParams maps requested bands to channels or switches to grid mode; setFileScale picks a
 * power-of-two zoom level. The three line readers serve lines from the cached strip or load a new
 * one. Dormant frees the image handle, Alive reopens it, and Dispose unloads the library once a
 * shared instance counter drops to zero.
 */
using System;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
#pragma warning disable 1591

    /// <summary>
    /// Layer to handle MrSID format (*.sid).
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerMrSID")]
    public class TGIS_LayerMrSID : TGIS_LayerPixel
    {
        #region Private

        /// <summary>
        /// Bytes per decoded line at full width, set in PrepareLayer from the data type and image
        /// width.
        /// </summary>
        internal int LineStride;

        /// <summary>
        /// Bytes per decoded line, set in PrepareLayer to the same value as LineStride.
        /// </summary>
        internal int LineBytes;

        /// <summary>
        /// Rows asked for per strip load. PrepareLayer sets it to 1024000 divided by the bytes per
        /// line, capped at the image height; setFileScale recomputes it for the zoom level.
        /// Example: width 1000 with data type 1 gives 3000 bytes per line and 341 rows.
        /// </summary>
        internal int StripRows;

        /// <summary>
        /// Line number, at the current zoom level, of the first row held in PixelBuffer.
        /// </summary>
        internal int CachedFirstLine;

        /// <summary>
        /// Rows the cache claims to hold. Zero means the cache is empty, so the next read takes the
        /// reload path.
        /// </summary>
        internal int CachedRowCount;

        /// <summary>
        /// True between a successful initializeDLL and Dormant. Every reader calls initializeDLL
        /// first when this is false.
        /// </summary>
        internal bool IsOpened;

        /// <summary>
        /// Strip buffer registered with the decoder through fnSetBuffer and filled by fnLoadStrip.
        /// Any reallocation must be followed by a new fnSetBuffer call, or the decoder would keep
        /// writing into the old array.
        /// </summary>
        internal byte[] PixelBuffer;

        /// <summary>
        /// Length of PixelBuffer in bytes. It stays above zero after Dormant, which tells
        /// initializeDLL to rebuild the buffer on reopen.
        /// </summary>
        internal int PixelBufferSize;

        /// <summary>
        /// Bytes per scan line computed from the data type, as in LineStride.
        /// </summary>
        internal int ScanLineBytes;

        /// <summary>
        /// Zoom factor that was current when the cached strip was loaded. A cache hit requires it
        /// to equal CurrentZoom.
        /// </summary>
        internal int CachedZoom;

        /// <summary>
        /// Zoom factor, 2 raised to the decoder level set by setFileScale. A value of 1 means full
        /// resolution.
        /// </summary>
        internal int CurrentZoom;

        /// <summary>
        /// First pixel column of the cached strip.
        /// </summary>
        internal int CachedStartX;

        /// <summary>
        /// Pixels per row in the cached strip. memoryCopyNative also uses it as the count of values
        /// to write.
        /// </summary>
        internal int CachedWidth;

        /// <summary>
        /// Highest zoom level exponent reported by the decoder. It is lowered when fnSetZoom grants
        /// less than was asked.
        /// </summary>
        internal int MaxZoomLevel;

        /// <summary>
        /// Handle returned by fnInit. A negative value means the open failed, and Dormant resets it
        /// to 0.
        /// </summary>
        internal int ImageHandle;

        /// <summary>
        /// Color space code from the decoder. setupParams gives the values 8 and 3 their own band
        /// mapping.
        /// </summary>
        internal int ColorSpace;

        /// <summary>
        /// Sample type code from the decoder, 1 to 8. It fixes bytes per sample and which
        /// sampleReader is used.
        /// </summary>
        internal int DataType;

        /// <summary>
        /// Channel offsets set by setupParams: all zero in single-band grid mode, or 0, 1, 2 when
        /// three bands are available.
        /// </summary>
        internal int[] ChannelOffsets;

        /// <summary>
        /// For each output byte (index 0 blue, 1 green, 2 red, following the BGR order used in
        /// setupParams), the byte index inside a decoded pixel to take. A negative entry makes
        /// ReadLineBytes write zero for that channel.
        /// </summary>
        internal int[] ChannelMap;

        /// <summary>
        /// Load MrSID decoder library.
        /// </summary>
        internal void LoadNativeLibrary()
        {
            // SetUpProc is static, so the library is loaded and resolved only once; later
            // instances reuse the entry points already stored.
            if ( GisLayerMrSID.SetUpProc == IntPtr.Zero )
            {
                // Loads the decoder library relative to the module instance; a zero handle means
                // loading failed.
                GisLayerMrSID.SetUpProc = GisDefs.LoadLibraryWithinHinstance( "OpenMrSID.dll" ) ;
                try
                {
                    // On load failure the shared instance counter is reset and Abort raises. The
                    // catch below turns that into a file read error.
                    if ( GisLayerMrSID.SetUpProc == IntPtr.Zero )
                    {
                        GisLayerMrSID.ActiveInstanceCount = 0;
                        Elrevia.Vcl.Units.SysUtils.Abort() ;
                    }
                    // InitSidProc is left out of the required check below; initializeDLL calls the
                    // setup function only when this address is nonzero.
                    GisLayerMrSID.InitSidProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AUwBlAHQAVQBwAA==") ) ;
                    GisLayerMrSID.ImageHeightProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ASQBuAGkAdABTAEkARAA=") ) ;
                    GisLayerMrSID.ImageResYProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnImageResY" ) ;
                    GisLayerMrSID.ImageOriginXProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnImageOriginX" ) ;
                    GisLayerMrSID.ImageOriginYProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnImageOriginY" ) ;
                    GisLayerMrSID.SetZoomProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnSetZoom" ) ;
                    GisLayerMrSID.ImageWidthProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ASQBtAGEAZwBlAEgAZQBpAGcAaAB0AA==") ) ;
                    GisLayerMrSID.NumBandsProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnNumBands" ) ;
                    GisLayerMrSID.DataTypeProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnDataType" ) ;
                    GisLayerMrSID.ColorSpaceProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ARABhAHQAYQBUAHkAcABlAA==") ) ;
                    GisLayerMrSID.ImageResXProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AQwBvAGwAbwByAFMAcABhAGMAZQA=") ) ;
                    GisLayerMrSID.SetBandsProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ATABvAGEAZABTAHQAcgBpAHAA") ) ;
                    GisLayerMrSID.LoadStripProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AUwBlAHQAWgBvAG8AbQA=") ) ;
                    GisLayerMrSID.SetBufferProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ARwBlAHQATQBlAHQAYQBkAGEAdABhAA==") ) ;
                    GisLayerMrSID.SetGridBandProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AUwBlAHQAQgB1AGYAZgBlAHIA") ) ;
                    GisLayerMrSID.MaxZoomLevelProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AUwBlAHQAQgBhAG4AZABzAA==") ) ;
                    GisLayerMrSID.ReservedProcA = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8AUwBlAHQARwByAGkAZABCAGEAbgBkAA==") ) ;
                    GisLayerMrSID.MaxValueProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnMaxValue" ) ;
                    GisLayerMrSID.MinValueProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnMinValue" ) ;
                    GisLayerMrSID.NoDataValueProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnNoDataValue" ) ;
                    GisLayerMrSID.FreeProc = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, "fnFree" ) ;
                    GisLayerMrSID.ReservedProcB = GdiInterop.GdiNative.GetProcAddress( GisLayerMrSID.SetUpProc, TextHelpers.DecodeBase64Unicode("dAB0AGsATQByAFMASQBEAF8ARgByAGUAZQBTAEkARAA=") ) ;
                    // Every other entry point is required. If any one resolves to zero, Abort
                    // raises and the layer reports a read error.
                    if ( ( GisLayerMrSID.ImageHeightProc == IntPtr.Zero ) || ( GisLayerMrSID.ImageResYProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.ImageOriginXProc == IntPtr.Zero ) || ( GisLayerMrSID.ImageOriginYProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.SetZoomProc == IntPtr.Zero ) || ( GisLayerMrSID.ImageWidthProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.NumBandsProc == IntPtr.Zero ) || ( GisLayerMrSID.DataTypeProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.ColorSpaceProc == IntPtr.Zero ) || ( GisLayerMrSID.ImageResXProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.SetBandsProc == IntPtr.Zero ) || ( GisLayerMrSID.LoadStripProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.SetBufferProc == IntPtr.Zero ) || ( GisLayerMrSID.SetGridBandProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.MaxZoomLevelProc == IntPtr.Zero ) || ( GisLayerMrSID.ReservedProcA == IntPtr.Zero ) ||
                        ( GisLayerMrSID.MaxValueProc == IntPtr.Zero ) || ( GisLayerMrSID.MinValueProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.NoDataValueProc == IntPtr.Zero ) || ( GisLayerMrSID.FreeProc == IntPtr.Zero ) ||
                        ( GisLayerMrSID.ReservedProcB == IntPtr.Zero ) )
                    {
                        Elrevia.Vcl.Units.SysUtils.Abort() ;
                    }
                }
                catch ( System.Exception )
                {
                    // Any failure in this block, including both Abort calls, becomes a generic
                    // file read error with no path.
                    throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, "", 0 ) ;
                }
            }
        }

        /// <summary>
        /// Initialize MrSID library and open the image.
        /// </summary>
        internal void initializeDLL()
        {
            int lineWidth;
            int imgHeight;
            int imgWidth;
            int bufferSize;

            // Loads the library first, because every fn* call below goes through the entry points
            // it resolves.
            LoadNativeLibrary();
            TGIS_KeyList keyList = GisDefs.GisKeyList() ;
            // Looks up a key in the global key list and passes it to the setup function.
            string key = keyList.Get(TextHelpers.DecodeBase64Unicode("TQBSAFMASQBEAA=="),TextHelpers.DecodeBase64Unicode("UABBAFMAUwA="));
            // A zero result from setup reports the layer as unlicensed before the file is touched.
            if (GisLayerMrSID.InitSidProc != IntPtr.Zero && GisLayerMrSID.fnSetUp(key) == 0) {
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_NOTLICENSED, "", 0) ;
            }

            try
            {
                string password;
                // A missing file aborts into the outer catch. There, because ImageHandle is not
                // negative, the result is a read error rather than a password error.
                if ( !System.IO.File.Exists( Path ) )
                    Elrevia.Vcl.Units.SysUtils.Abort() ;

                try
                {
                    // First attempt opens without a password. An exception here is swallowed, so
                    // ImageHandle keeps its earlier value and the negative check below decides
                    // what happens next.
                    ImageHandle = GisLayerMrSID.fnInit( GisDefs.GetShortPath( Path ), "" ) ;
                }
                catch ( System.Exception )
                {
                }

                // A negative handle leads to a second attempt with a password. The password comes
                // first from the stored list keyed by layer Name, then from the OnPassword event.
                if ( ImageHandle < 0 )
                {
                    password = GisDefs.GisPasswordList().Get( Name, "" ) ;
                    if ( string.IsNullOrEmpty( password ) && FOnPassword != null )
                        password = FOnPassword.Invoke( this, new TGIS_TemplateProducerEventArgs( "" ) ) ;

                    ImageHandle = GisLayerMrSID.fnInit( GisDefs.GetShortPath( Path ), password ) ;
                    // A password is remembered only when it was not empty and the open succeeded
                    // with it, so wrong passwords never reach the stored list.
                    if ( ImageHandle >= 0 && !string.IsNullOrEmpty( password ) )
                        GisDefs.GisPasswordList().Add( Name, "", password ) ;
                }
            }
            catch ( System.Exception )
            {
                // A handle still negative when an exception escapes is reported as a password
                // problem; anything else is reported as a read error.
                if ( ImageHandle < 0 )
                    throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEPASSWORD, Path, 0 ) ;
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }

            // Both attempts left a negative handle without raising, so the file counts as
            // unreadable.
            if ( ImageHandle < 0 )
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;

            // Marks the layer open before the grid and buffer setup, so a failure there has to
            // clear it again in the catch below.
            IsOpened = true;

            // Reapplies grid mode after a reopen. Native grid selects the band inside the decoder,
            // converting the 1-based GridBand to a 0-based index; otherwise the base class grid
            // handling is used.
            if ( FIsNativeGridImage )
                GisLayerMrSID.fnSetGridBand( ImageHandle, (short)( Params.Pixel.GridBand - 1 ) ) ;
            else if ( FIsGridImage )
                setGridImage( true ) ;

            try
            {
                // PixelBufferSize is zero until PrepareLayer has run, so the first open skips
                // this. A reopen after Dormant, which nulls PixelBuffer, rebuilds the buffer here.
                if ( PixelBufferSize > 0 )
                {
                    imgHeight = GisLayerMrSID.fnImageHeight( ImageHandle ) ;
                    imgWidth  = GisLayerMrSID.fnImageWidth( ImageHandle ) ;

                    // Bytes per line by data type: 3, 4 or 8 per pixel. Unknown types fall back to
                    // 3 here, while PrepareLayer returns early for them.
                    switch ( DataType )
                    {
                        case 1:
                        case 2:
                        case 3:
                        case 4:
                            lineWidth = 3 * imgWidth; break;
                        case 5:
                        case 6:
                        case 7:
                            lineWidth = 4 * imgWidth; break;
                        case 8:
                            lineWidth = 8 * imgWidth; break;
                        default:
                            lineWidth = 3 * imgWidth; break;
                    }

                    ScanLineBytes = lineWidth;
                    // Fits as many rows as possible into a 1024000-byte budget. Example: width
                    // 2000 with data type 5 gives 8000 bytes per line, so 128 rows unless the
                    // image is shorter.
                    StripRows = 1024000 / lineWidth;
                    if ( StripRows > imgHeight )
                        StripRows = imgHeight;

                    bufferSize = StripRows * lineWidth;
                    // Reallocates only when the buffer is gone or too small, and registers the new
                    // array with the decoder.
                    if ( PixelBuffer == null || bufferSize > PixelBufferSize )
                    {
                        PixelBufferSize = bufferSize;
                        System.Array.Resize( ref PixelBuffer, System.Math.Max( PixelBufferSize, 0 ) ) ;
                        GisLayerMrSID.fnSetBuffer( ImageHandle, PixelBuffer ) ;
                    }
                }
            }
            catch ( System.Exception )
            {
                // Marks the layer closed so the next read tries initializeDLL again.
                IsOpened = false;
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, "", 0 ) ;
            }
        }
        #endregion

        #region Protected

        /// <inheritdoc/>
        protected internal override void setLineFuncAddr( ref T_GetLineFunc _func )
        {
            // Native grid layers are drawn through getGridLine, which colors samples through the
            // color ramp. All others use ReadLineBytes, which copies decoded RGB bytes.
            if ( FIsNativeGridImage )
                _func = new T_GetLineFunc( getGridLine ) ;
            else
                _func = new T_GetLineFunc( ReadLineBytes ) ;
        }

        #region PrepareLayer

        /// <inheritdoc/>
        protected internal override unsafe void PrepareLayer() {
            az.GeoReference _geoRef = default(az.GeoReference);
            string _fileInfo = null;
            string _fileInfoTail = null;

            string ext;

            string uext;

            int lineWidth;

            int imgWidth;

            int imgHeight;

            // Opens the image first, since every later native call needs ImageHandle.
            initializeDLL();
            try
            {
                // Georeference and file description are set only when the file exists. Otherwise
                // ext keeps the raw Path and no world file lookup runs.
                if ( System.IO.File.Exists(Path) ) {
                    ext = Path;

                    if ( !string.IsNullOrEmpty( ext ) ){
                        // Uppercases the path so the extension comparisons below ignore case.
                        uext = ext.ToUpper();
                    } else {
                        uext = "";
                    };

                    ext = GisDefs.GetFileExt(uext);

                    // Full-resolution height and width, taken from the decoder rather than from
                    // any header read here.
                    FBitHeight = GisLayerMrSID.fnImageHeight( ImageHandle ) ;

                    FBitWidth = GisLayerMrSID.fnImageWidth( ImageHandle ) ;

                    // Each recognized extension is paired with two candidate world file extensions
                    // (the first may be empty). setupWorldFile uses whichever file exists or falls
                    // back to the decoder's georeference. Extensions not listed get no
                    // georeference from this method.
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBTAEkARAA="))
                    {
                        setupWorldFile( ref _geoRef, this, TextHelpers.DecodeBase64Unicode("LgBTAEQAVwA="), TextHelpers.DecodeBase64Unicode("LgBTAEkARABXAA==") );
                    }
                    else if (ext == TextHelpers.DecodeBase64Unicode("LgBKAFAARgA="))
                    {
                        setupWorldFile( ref _geoRef, this, TextHelpers.DecodeBase64Unicode("LgBKAEYAVwA="), TextHelpers.DecodeBase64Unicode("LgBKAFAARgBXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKAFAAWAA="))
                    {
                        setupWorldFile( ref _geoRef, this, "", TextHelpers.DecodeBase64Unicode("LgBKAFAAWABXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKAFAAQwA="))
                    {
                        setupWorldFile( ref _geoRef, this, TextHelpers.DecodeBase64Unicode("LgBKAEMAVwA="), TextHelpers.DecodeBase64Unicode("LgBKAFAAQwBXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKADIAQwA="))
                    {
                        setupWorldFile( ref _geoRef, this, TextHelpers.DecodeBase64Unicode("LgBKAEMAVwA="), TextHelpers.DecodeBase64Unicode("LgBKADIAQwBXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKADIAWAA="))
                    {
                        setupWorldFile( ref _geoRef, this, "", TextHelpers.DecodeBase64Unicode("LgBKADIAWABXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKADIASwA="))
                    {
                        setupWorldFile( ref _geoRef, this, "", TextHelpers.DecodeBase64Unicode("LgBKADIASwBXAA==") );
                    }
                    else
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBKAFAAMgA="))
                    {
                        setupWorldFile( ref _geoRef, this, TextHelpers.DecodeBase64Unicode("LgBKADIAVwA="), TextHelpers.DecodeBase64Unicode("LgBKAFAAMgBXAA==") );
                    }

                    // One extension gets its own description text; every other extension shares a
                    // second text.
                    if (ext == TextHelpers.DecodeBase64Unicode("LgBTAEkARAA="))
                    {
                        _fileInfo = TextHelpers.DecodeBase64Unicode("TQByAFMASQBEACAARgBvAHIAbQBhAHQAIAAoAFMASQBEACkA") ;
                        _fileInfoTail = "" ;
                    } else {
                        _fileInfo = TextHelpers.DecodeBase64Unicode("SgBQAEUARwAgADIAMAAwADAAIABGAGkAbABlACAARgBvAHIAbQBhAHQAIAAoAHYAaQBhACAATQByAFMASQBEACAATABhAHkAZQByACkA") ;
                        _fileInfoTail = "";
                    };
                }

                imgWidth = FBitWidth;

                imgHeight = FBitHeight;

                // Get number of Bands
                FBandsCount = GisLayerMrSID.fnNumBands( ImageHandle ) ;

                // Get ColorSpace
                ColorSpace = GisLayerMrSID.fnColorSpace( ImageHandle ) ;

                // Get DataType
                DataType = GisLayerMrSID.fnDataType( ImageHandle ) ;

                // Optimize strip height
                switch ( DataType )
                {
                    // Same bytes-per-line mapping as initializeDLL. Here an unknown data type
                    // returns at once, leaving buffer, bitmap info and base preparation undone.
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                        lineWidth = 3 * imgWidth; break;
                    case 5:
                    case 6:
                    case 7:
                        lineWidth = 4 * imgWidth; break;
                    case 8:
                        lineWidth = 8 * imgWidth; break;
                    default:
                        return;
                }

                // Example: width 500 with data type 8 gives 4000 bytes per line and 256 rows per
                // strip, capped at the image height.
                ScanLineBytes = lineWidth;
                StripRows = 1024000 / lineWidth;
                if (StripRows > imgHeight)
                    StripRows = imgHeight;

                // Allocate buffer for current strip
                PixelBufferSize = StripRows * lineWidth;
                // Math.Max guards the resize against a negative size.
                System.Array.Resize( ref PixelBuffer, System.Math.Max( PixelBufferSize, 0 ) );
                // Registers the new array so fnLoadStrip writes into it.
                GisLayerMrSID.fnSetBuffer( ImageHandle, PixelBuffer );

                // Setup internal variables for RGB manipulations
                bitsOffset = 0;
                // Both zoom values start at 1 (full resolution), so the first read after
                // preparation finds no zoom mismatch.
                CachedZoom = 1;
                CurrentZoom = 1;
                // Upper bound for the level chosen in setFileScale.
                MaxZoomLevel = GisLayerMrSID.fnMaxZoomLevel( ImageHandle );
                LineStride = lineWidth;
                realLineWidth = imgWidth;
                LineBytes = lineWidth;

                // Setup output bitmap info
                bitmapInfo.bmiHeader.biSize        = ( uint )sizeof( Elrevia.Vcl.tagBITMAPINFOHEADER );
                // Output is always a 24-bit uncompressed bitmap of full image size, whatever the
                // data type. Grid samples reach it as ramp colors. A positive height means
                // bottom-up row order in this header format.
                bitmapInfo.bmiHeader.biWidth       = imgWidth;
                bitmapInfo.bmiHeader.biHeight      = imgHeight;
                bitmapInfo.bmiHeader.biPlanes      = ( ushort )1;
                bitmapInfo.bmiHeader.biBitCount    = ( ushort )24;
                bitmapInfo.bmiHeader.biCompression = 0U;
                bitmapInfo.bmiHeader.biSizeImage   = 0U;
                bitmapInfo.bmiHeader.biXPelsPerMeter = 0;
                bitmapInfo.bmiHeader.biYPelsPerMeter = 0;
                bitmapInfo.bmiHeader.biClrUsed       = 0U;
                bitmapInfo.bmiHeader.biClrImportant  = 0U;

                // Setup default data organization based on number of bands
                realBitCount = 24;

                // Three bytes per output pixel, matching the 24-bit header above.
                intBitCount = 24;
                intLineWidth = FBitWidth * 3;
                colorsNo = 0;

                //Setup strip info
                CachedRowCount = 0;

                // Identity channel map until setupParams applies the band selection.
                ChannelMap[0] = 0;
                ChannelMap[1] = 1;
                ChannelMap[2] = 2;

                // Called only after the fields above are set, because the base preparation relies
                // on size and bit count.
                base.PrepareLayer();

                // prevent destroying buffer
                specialImport = true;

                // FAge records the file's age, presumably so the base class can notice later
                // changes.
                ext = Path;
                if (System.IO.File.Exists(ext))
                    FAge = ( DateTime )(GisDefs.GisFileAge(Path) );

                // Builds the info text from the description, a line break, a format pattern,
                // another line break and the tail. Width, height and bit count fill the pattern's
                // three placeholders.
                FFileInfo = Elrevia.Vcl.Units.SysUtils.Format(
                              string.Concat( new string[] {
                                _fileInfo,
                                TextHelpers.DecodeBase64Unicode("DQAKAA=="),
                                TextHelpers.DecodeBase64Unicode("JQBkACAAeAAgACUAZAA7ACAAJQBkACAAYgBpAHQA"),
                                TextHelpers.DecodeBase64Unicode("DQAKAA=="),
                                _fileInfoTail
                              } ),
                              new object[] { FBitWidth, FBitHeight, realBitCount } ) ;
            } catch ( System.Exception )
            {
                // Any failure during preparation becomes a read error naming the file.
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
        }

        #endregion
        
        #region setupParams

        /// <inheritdoc/>
        protected internal override void setupParams() 
        {
            // Switches page only for multi-page files, only when the requested page is in range,
            // and only when it differs from the current one.
            if (( FPagesCount > 1 ) && ( Params.Pixel.Page > 0 ) && ( Params.Pixel.Page <= FPagesCount )) {
                if (Params.Pixel.Page != FCurrentPage) {
                    setPage( Params.Pixel.Page );
                }
            }

            bool themeChanged;

            int bands;

            int[] tbnd = new int[ 3 ];

            themeChanged = false;
            // tbnd starts as a copy of the current map, so bands not touched below keep their
            // present entries.
            tbnd[0] = ChannelMap[0];
            tbnd[1] = ChannelMap[1];
            tbnd[2] = ChannelMap[2];

            // setup native grid mode
            if (LastGridBand != Params.Pixel.GridBand)
            {
                // A valid positive GridBand enters grid mode with all three channels reading that
                // band. Example: GridBand 2 sets every ChannelMap entry to 1. A band above
                // FBandsCount is still recorded in LastGridBand but changes nothing else.
                if (Params.Pixel.GridBand > 0)
                {
                    if (Params.Pixel.GridBand <= FBandsCount)
                    {
                        FIsGridImage = true;
                        ChannelMap[0] = Params.Pixel.GridBand - 1;
                        ChannelMap[1] = ChannelMap[0];
                        ChannelMap[2] = ChannelMap[0];
                        ChannelOffsets[0] = 0;
                        ChannelOffsets[1] = 0;
                        ChannelOffsets[2] = 0;

                        if (!IsOpened) {
                            initializeDLL();
                        }

                        if (FIsNativeGridImage)
                            GisLayerMrSID.fnSetGridBand( ImageHandle, (short)ChannelMap[0] );
                        else
                            setGridImage( true );
                    }

                    // Recording the band stops this block from running again until the parameter
                    // changes.
                    LastGridBand = Params.Pixel.GridBand;

                    GridBand = Params.Pixel.GridBand;
                }
                else if(LastGridBand == 0)
                    FIsGridImage = false;
                else
                    LastGridBand = 0;
            }

            if ( FIsGridImage )
            {
                // init image if needed
                if ( !IsOpened ) {
                    // Grid handling below calls the decoder, so the image must be open.
                    initializeDLL();
                }

                // When the no-data parameter changes, the new value is taken. If it still equals
                // 32768, the constructor default, the decoder's own no-data value is used instead
                // and written back into Params.
                if (FNoDataValue != Params.Pixel.GridNoValue ) 
                {
                    FNoDataValue = (float)Params.Pixel.GridNoValue;
                    if ( FNoDataValue == 32768f )
                    {
                        FNoDataValue = GisLayerMrSID.fnNoDataValue( ImageHandle ) ;
                        Params.Pixel.GridNoValue = FNoDataValue ;
                    }

                    FMinZ = GisLayerMrSID.fnMinValue( ImageHandle ) ;
                    FMaxZ = GisLayerMrSID.fnMaxValue( ImageHandle ) ;
                }

                // Minimum and maximum are read from the decoder on every call while in grid mode.
                FMinZ = GisLayerMrSID.fnMinValue( ImageHandle ) ;
                FMaxZ = GisLayerMrSID.fnMaxValue( ImageHandle ) ;
            }

            if (( !FIsGridImage ) || (( !FIsNativeGridImage ) && ( LastGridBand == 0 ))) {
                // for no-grid handle bands
                if ( FIsGridImage )
                {
                    // With fewer than three bands every channel reads band 0, giving a grey image.
                    if ( FBandsCount < 3 )
                    {
                        ChannelMap[ 0 ] = 0;
                        ChannelMap[ 1 ] = 0;
                        ChannelMap[ 2 ] = 0;
                        ChannelOffsets[ 0 ] = 0;
                        ChannelOffsets[ 1 ] = 0;
                        ChannelOffsets[ 2 ] = 0;
                    }
                    else
                    {
                        ChannelOffsets[ 0 ] = 0;
                        ChannelOffsets[ 1 ] = 1;
                        ChannelOffsets[ 2 ] = 2;
                    };

                    // Leaving grid mode undoes the band selection either in the decoder (native
                    // grid) or in the base class.
                    if ( !IsOpened ) {
                        initializeDLL();
                    }

                    if ( FIsNativeGridImage ) {
                        GisLayerMrSID.fnSetGridBand( ImageHandle, ( short )-1 );
                    }    
                    else {
                        setGridImage( false );
                    }
                }

                // Check to see if red bands changed
                if ( LastRedBand != Params.Pixel.RedBand )
                {
                    // Red maps to tbnd[2] (BGR order). A negative value blanks the channel. Zero
                    // or an out-of-range band picks band 3 if there are more than two bands,
                    // otherwise band 1. Other values become 0-based. Example: RedBand 4 with 3
                    // bands gives tbnd[2] = 2.
                    if ( Params.Pixel.RedBand < 0 ) {
                        tbnd[ 2 ] = -1 ;
                    }
                    else
                    if ( Params.Pixel.RedBand == 0 ) {
                        if ( FBandsCount > 2 ) {
                            tbnd[ 2 ] = 2 ;
                        }
                        else {
                            tbnd[ 2 ] = 0 ;
                        }
                    }
                    else
                    if ( Params.Pixel.RedBand <= FBandsCount ) {
                        tbnd[ 2 ] = Params.Pixel.RedBand - 1 ;
                    }
                    else
                    if ( FBandsCount > 2 ) {
                        tbnd[ 2 ] = 2 ;
                    }
                    else {
                        tbnd[ 2 ] = 0 ;
                    }

                    themeChanged = true ;

                    LastRedBand = Params.Pixel.RedBand;
                }

                // Check to see if green bands changed
                if ( LastGreenBand != Params.Pixel.GreenBand )
                {
                    // Same rules for green in tbnd[1], with band 2 as the default when there is
                    // more than one band.
                    if ( Params.Pixel.GreenBand < 0 ) {
                        tbnd[ 1 ] = -1 ;
                    }    
                    else
                    if ( Params.Pixel.GreenBand == 0 ) {
                        if ( FBandsCount > 1 ) {
                            tbnd[ 1 ] = 1 ;
                        }    
                        else {
                            tbnd[ 1 ] = 0 ;
                        }
                    }
                    else
                    if ( Params.Pixel.GreenBand <= FBandsCount ) {
                        tbnd[ 1 ] = Params.Pixel.GreenBand - 1 ;
                    }    
                    else
                    if ( FBandsCount > 1 ) {
                        tbnd[ 1 ] = 1 ;
                    }
                    else {
                        tbnd[ 1 ] = 0 ;
                    }

                    themeChanged = true ;

                    LastGreenBand = Params.Pixel.GreenBand;
                }

                // Check to see if blue bands changed
                if ( LastBlueBand != Params.Pixel.BlueBand )
                {
                    // Blue maps to tbnd[0]. Both zero and out-of-range values fall back to band 1
                    // (index 0), whatever the band count.
                    if ( Params.Pixel.BlueBand < 0 ) {
                        tbnd[ 0 ] = -1 ;
                    }    
                    else
                    if ( Params.Pixel.BlueBand == 0 ) {
                        tbnd[ 0 ] = 0 ;
                    }    
                    else
                    if ( Params.Pixel.BlueBand <= FBandsCount ) {
                        tbnd[ 0 ] = Params.Pixel.BlueBand - 1 ;
                    }
                    else {
                        tbnd[ 0 ] = 0 ;
                    }

                    themeChanged = true ;
  
                    LastBlueBand = Params.Pixel.BlueBand;
                }
            }

            // Notify SDK of changes
            if ( themeChanged )
            {
                // In color space 8 the decoder is told which bands to deliver, so decoded pixels
                // already hold them at positions 0 to 2 and ChannelMap becomes the identity,
                // except for blanked channels. A negative index reaches fnSetBands as 65535 after
                // the ushort cast.
                if ( ColorSpace == 8 )
                {
                    if ( !IsOpened ) {
                        initializeDLL();
                    }

                    // Select bands using BGR indexes
                    if ( tbnd[ 0 ] >= 0 ) {
                        ChannelMap[ 0 ] = 0 ;
                    }
                    else {
                        ChannelMap[ 0 ] = tbnd[ 0 ] ;
                    }

                    if ( tbnd[ 1 ] >= 0 ) {
                        ChannelMap[ 1 ] = 1 ;
                    }
                    else {
                        ChannelMap[ 1 ] = tbnd[ 1 ] ;
                    }

                    if ( tbnd[ 2 ] >= 0 ) {
                        ChannelMap[ 2 ] = 2 ;
                    }
                    else {
                        ChannelMap[ 2 ] = tbnd[ 2 ] ;
                    }

                    GisLayerMrSID.fnSetBands( ImageHandle, ( ushort )tbnd[ 2 ], ( ushort )tbnd[ 1 ], ( ushort )tbnd[ 0 ] );
                }
                else {
                    // ColorSpace returns 3 or other
                    if ( ColorSpace == 3 ) {
                        // Color space 3 always counts as three bands; any other uses the file's
                        // band count.
                        bands = 3 ;
                    }
                    else {
                        bands = FBandsCount ;
                    }

                    // Redirect the reverse
                    if ( tbnd[ 0 ] >= 0 ) {
                        // Maps band indexes in reverse: entry = bands - index - 1. Example: with 3
                        // bands, red tbnd[2] = 2 becomes ChannelMap[2] = 0 and blue tbnd[0] = 0
                        // becomes ChannelMap[0] = 2.
                        ChannelMap[ 0 ] = bands - tbnd[ 0 ] - 1 ;
                    }
                    else {
                        ChannelMap[ 0 ] = tbnd[ 0 ] ;
                    }

                    if ( tbnd[ 1 ] >= 0 ) {
                        ChannelMap[ 1 ] = bands - tbnd[ 1 ] - 1 ;
                    }
                    else {
                        ChannelMap[ 1 ] = tbnd[ 1 ] ;
                    }

                    if ( tbnd[ 2 ] >= 0 ) {
                        ChannelMap[ 2 ] = bands - tbnd[ 2 ] - 1 ;
                    }
                    else {
                        ChannelMap[ 2 ] = tbnd[ 2 ] ;
                    }
                }
            }

            // Base setup runs after the channel map is final.
            base.setupParams();
        }

        #endregion
        
        #region setFileScale

        /// <inheritdoc/>
        protected internal override double setFileScale( double _dwidth,
                                                         double _swidth
        )
        {
            int scaleTo;

            int iZoom;

            double resLevel;

            double zoomFactor;

            int res;
            // Integer ratio of source width to display width. A zero display width gives 0, which
            // means full resolution.
            if (_dwidth != 0)
                scaleTo = ( int )System.Math.Truncate( _swidth / _dwidth );
            else
                scaleTo = 0;

            // Level is floor(log2(ratio)), capped at MaxZoomLevel. Example: width 8000 shown at
            // 1000 gives ratio 8, level 3 and factor 8; ratio 5 gives level 2.
            if ( scaleTo <= 1 ) {
                iZoom = 0 ;
            }
            else {
                iZoom = ( int )System.Math.Truncate( System.Math.Log( (double)( scaleTo )) / System.Math.Log( 2d ) );
            }

            if ( iZoom > MaxZoomLevel ) {
                iZoom = MaxZoomLevel ;
            }

            // Take into consideration current level
            zoomFactor = System.Math.Pow( 2d, (double)( iZoom ) );
            // res holds the zoom factor for comparison with CurrentZoom, and resLevel is its
            // inverse.
            res = ( int )System.Math.Truncate( zoomFactor );
            resLevel = 1d / zoomFactor;

            // The decoder is called only when the factor changes. It returns the level actually
            // set; a lower level than asked lowers MaxZoomLevel, so later requests are capped too.
            if ( res != CurrentZoom )
            {
                // Adjust the resolution to the requested zoom
                res = GisLayerMrSID.fnSetZoom( ImageHandle, iZoom );

                if ( res < iZoom ) {
                    MaxZoomLevel = res ;
                }

                // Take into consideration current level
                CurrentZoom = ( int )System.Math.Truncate( System.Math.Pow( 2d, (double)( res ) ) );
                // Scale follows the level the decoder granted, not the one requested.
                resLevel = 1d / CurrentZoom;
            }

            // Set strip height based on zoom factor
            res = ( int )( 3L * ( long )System.Math.Round( _swidth * resLevel + 3d ) ) ;
            // Estimates bytes per reduced line as 3 x round(swidth x resLevel + 3) and fits as
            // many rows as PixelBufferSize allows. Example: buffer 1,023,000, width 8000, resLevel
            // 0.125 gives 3009 bytes, so 339 rows.
            if ( res != 0 ) {
                StripRows = PixelBufferSize / res ;
            }
            else {
                StripRows = PixelBufferSize ;
            }

            res = ( int )( long )System.Math.Round( FBitHeight * resLevel );
            // Rows are also capped at the reduced image height, round(FBitHeight x resLevel).
            if ( StripRows > res ) {
                StripRows = res ;
            }

            // The cached strip is not cleared here. The readers detect a zoom change by comparing
            // CachedZoom with CurrentZoom.
            return resLevel ;
        }

        #endregion
        
        #region ReadLineBytes

        /// <inheritdoc/>
        protected internal override int  ReadLineBytes(
            ref byte[]  _buffer      ,
            int _offset      ,
            int _linenr      ,
            int _start       ,
            int _bytes
        )
        {
            int Result;

            ByteRecords2.CopyRecord _prms = default(ByteRecords2.CopyRecord);
            byte[] pixel = new byte[3];

            // _bytes is the output length of this line and _offset its position in _buffer. Both
            // go into the copy record.
            _prms.Length = _bytes;
            _prms.TargetOffset = _offset;

            try
            {
                // A layer put to sleep by Dormant is reopened before reading.
                if (!IsOpened)
                {
                    initializeDLL();
                }

                // starting pixel
                int pixStrip = _start / 3;

                // amount of pixels
                int stripLen = _prms.Length / 3;
                // _start and the length are byte counts of 3-byte pixels, converted above to a
                // first column and a pixel count.
                int lp = 0;
                int lineLen = CachedWidth * 3;

                // make sure, that for COLOR data only exact copy is done
                if ((CachedRowCount > 0) && (CurrentZoom == CachedZoom) &&
                    ((_linenr >= CachedFirstLine) && (_linenr < (CachedFirstLine + CachedRowCount))) &&
                    ((pixStrip >= CachedStartX) && ((pixStrip + stripLen) <= (CachedStartX + CachedWidth))))
                {
                    lp = _linenr - CachedFirstLine;
                    _prms.Data = PixelBuffer;
                    _prms.Capacity = lp * lineLen + (3 * pixStrip - 3 * CachedStartX);
                    memoryCopy(ref _buffer, ref _prms);
                    return _prms.Length;
                }

                // estimate previous strip
                bool restartLoading = true;
                // Rows wanted for the new strip, starting from the strip height chosen in
                // setFileScale.
                int stripRequested = StripRows;
                // The outer expression rounds the value up to a multiple of four bytes.
                lineLen = ((_prms.Bytes_Placeholder_Guard(_prms.Length) + 3) / 4) << 2;

                // When the same column window at the same zoom is cached and the request lies
                // above it, the rows are limited to the gap before the cached start and to what
                // fits in the 1024000-byte budget.
                if ((CachedWidth == stripLen) && (CachedZoom == CurrentZoom) && (pixStrip == CachedStartX))
                {
                    // allow to read more if possible starting from current line
                    int stripEnd = (1024000 - CachedRowCount * lineLen) / lineLen;
                    if (CachedFirstLine > _linenr)
                    {
                        stripRequested = CachedFirstLine;
                        if (stripRequested > stripEnd)
                            stripRequested = stripEnd;
                    };
                };

                // amount of lines in image in current level
                int lines = (FBitHeight + CurrentZoom - 1) / CurrentZoom;
                // The reload branch starts the cache at the requested line and asks for StripRows
                // rows. The count is reduced to what PixelBufferSize holds at _prms.Length bytes
                // per row.
                if (restartLoading)
                {
                    CachedFirstLine = _linenr;
                    lp = 0;
                    stripRequested = StripRows;
                    CachedRowCount = StripRows;
                    if (((long)stripRequested * (long)_prms.Length) > PixelBufferSize)
                    {
                        stripRequested = PixelBufferSize / _prms.Length;
                        CachedRowCount = stripRequested;
                    };
                    CachedZoom = CurrentZoom;
                    CachedStartX = pixStrip;
                    CachedWidth = stripLen;
                };

                // Lines at the current level come from a ceiling division. Example: height 1001 at
                // zoom 4 gives 251 lines.
                int bufferLine = CachedFirstLine;

                // Near the bottom the request is cut to the remaining lines. At reduced zoom with
                // a nonzero start the load begins one line earlier. Example: 251 lines, start 200,
                // StripRows 339 gives start 199 and 52 rows.
                if ((bufferLine + stripRequested) > lines)
                {
                    if ((CurrentZoom > 1) && (bufferLine > 0))
                        bufferLine--;

                    stripRequested = (lines - bufferLine);
                };

                // Get raw image data strip
                GisLayerMrSID.fnLoadStrip( ImageHandle, bufferLine, stripRequested, pixStrip, stripLen);

                // Get RGB data from strip
                for (int i = 0; i <= stripRequested * stripLen - 1; i++)
                {
                    // Rearranges each 3-byte pixel in place through ChannelMap. The temporary
                    // array is needed because a channel may read a byte that an earlier channel of
                    // the same pixel would overwrite. Example: map {2, 1, 0} swaps the first and
                    // third bytes.
                    int beg = 3 * i;
                    for (int c = 0; c <= 2; c++)
                    {
                        if (ChannelMap[c] >= 0)
                            pixel[c] = PixelBuffer[beg + ChannelMap[c]];
                        else
                            pixel[c] = 0;
                    };
                    // redirect the reverse
                    for (int c = 0; c <= 2; c++)
                        PixelBuffer[beg + c] = pixel[c];
                };

                // lp is 0 on this path, so the copy begins at the first byte of the freshly loaded
                // strip.
                _prms.Data = PixelBuffer;
                _prms.Capacity = lp * lineLen;
                memoryCopy(ref _buffer, ref _prms);
                Result = _prms.Length;
            }
            catch (System.Exception)
            {
                // Any failure, including a failed reopen, becomes a read error naming the file.
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            };
            return Result ;
        }

        #endregion
        
        #region getGridLine

        /// <inheritdoc/>
        protected internal override int  getGridLine (
            ref byte[]  _buffer      ,
            int _offset      ,
            int _linenr      ,
            int _start       ,
            int _bytes
        )
        {
            int Result = 0;

            TileHeaders.TileHeader _prms = default(TileHeaders.TileHeader);

            // The header record's Version holds the output byte count and Flags the destination
            // offset. Length holds bytes per sample, set below.
            _prms.Version = _bytes;
            _prms.Flags = _offset;

            try
            {
                if (!IsOpened)
                {
                    initializeDLL();
                }

                // starting pixel
                int pixStrip = _start / 3;

                // amount of pixels
                int stripLen = _prms.Version / 3;

                // Bytes per raw sample by data type: 1, 2, 4 or 8. An unknown type returns 0
                // without writing anything.
                switch (DataType)
                {
                    case 1:
                    case 2:
                        _prms.Length = 1; break;

                    case 3:
                    case 4:
                        _prms.Length = 2; break;

                    case 5:
                    case 6:
                    case 7:
                        _prms.Length = 4; break;

                    case 8:
                        _prms.Length = 8; break;

                    default:
                        return Result;
                }

                int lp = 0;

                int stripBytesLen;
                // Row size in raw bytes uses the cached width once a strip exists, otherwise the
                // requested width.
                if (CachedWidth == 0)
                    stripBytesLen = stripLen * _prms.Length;
                else
                    stripBytesLen = CachedWidth * _prms.Length;

                // Picks the decoder for the sample type; it is null only for unknown types, which
                // have already returned.
                Func<byte[], int, float> reader = sampleReader(DataType);

                // make sure, that for COLOR data only exact copy is done
                if ((CachedRowCount > 0) && (CurrentZoom == CachedZoom) &&
                    ((_linenr >= CachedFirstLine) && (_linenr < (CachedFirstLine + CachedRowCount))) &&
                    ((pixStrip >= CachedStartX) && ((pixStrip + stripLen) <= (CachedStartX + CachedWidth))))
                {
                    // Cache hit as in ReadLineBytes, but offsets count raw samples. Example:
                    // 2-byte samples, cached width 500, lp = 3, pixStrip = 10 and CachedStartX = 0
                    // give offset 3000 + 20 = 3020.
                    lp = _linenr - CachedFirstLine;
                    _prms.Buffer = PixelBuffer;
                    _prms.Offset = lp * stripBytesLen + (_prms.Length * pixStrip - _prms.Length * CachedStartX);
                    if (reader != null)
                        memoryCopyGrid(ref _buffer, this, ref _prms, reader);
                    return _prms.Version;
                }

                // estimate previous strip
                bool restartLoading = true;
                // Same strip sizing as ReadLineBytes, with raw row bytes in the 1024000-byte
                // budget.
                int stripRequested = StripRows;
                if ((CachedWidth == stripLen) && (CachedZoom == CurrentZoom) && (pixStrip == CachedStartX))
                {
                    // allow to read more if possible starting from current line
                    int stripEnd = (1024000 - CachedRowCount * stripBytesLen) / stripBytesLen;
                    // Rows are limited to the gap above the cached start and to the budget.
                    if (CachedFirstLine > _linenr)
                    {
                        stripRequested = CachedFirstLine;
                        if (stripRequested > stripEnd)
                            stripRequested = stripEnd;
                    };
                };

                // amount of lines in image in current level
                int lines = ( int )System.Math.Truncate((double)(FBitHeight + CurrentZoom - 1) / (double)CurrentZoom);
                // Reload starts the cache at the requested line. The buffer limit here divides by
                // the output byte count in Version.
                if (restartLoading)
                {
                    CachedFirstLine = _linenr;
                    lp = 0;
                    stripRequested = StripRows;
                    CachedRowCount = StripRows;
                    if (((long)stripRequested * (long)_prms.Version) > PixelBufferSize)
                    {
                        stripRequested = PixelBufferSize / _prms.Version;
                        CachedRowCount = stripRequested;
                    };
                    CachedZoom = CurrentZoom;
                    CachedStartX = pixStrip;
                    CachedWidth = stripLen;
                };

                // The bottom-of-image cut and one-line step back work as in ReadLineBytes.
                int bufferLine = CachedFirstLine;

                if ((bufferLine + stripRequested) > lines)
                {
                    if ((CurrentZoom > 1) && (bufferLine > 0))
                        bufferLine--;

                    stripRequested = (lines - bufferLine);
                };

                // Get raw image data strip
                GisLayerMrSID.fnLoadStrip( ImageHandle, bufferLine, stripRequested, pixStrip, stripLen);
                // The copy begins at the start of the new strip, since lp is 0.
                _prms.Buffer = PixelBuffer;
                _prms.Offset = lp * stripBytesLen;

                // Get RGB data from strip
                if (reader != null)
                    memoryCopyGrid(ref _buffer, this, ref _prms, reader);

                // Returns the output byte count, matching the cache-hit return.
                Result = _prms.Version;
            }
            catch (System.Exception)
            {
                // Any failure becomes a read error naming the file.
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            };
            return Result ;
        }

        #endregion
        
        #region getNativeLine

        /// <inheritdoc/>
        protected internal override int  getNativeLine(
            ref float[] _buffer,
            int _linenr         ,
            int _startIdx       ,
            int _count          
        ) 
        {
            int Result;

            av.NativeLineRequest _prms = default(av.NativeLineRequest);

            // Only native grid layers read raw values here; every other layer uses the base
            // implementation.
            if (!FIsNativeGridImage)
            {
                return base.getNativeLine(ref _buffer, _linenr, _startIdx, _count);
            }

            try
            {
                if (!IsOpened)
                {
                    initializeDLL();
                }

                // starting pixel
                int pixStrip = _startIdx;

                // amount of pixels
                int stripLen = _count;

                // The result is the requested value count, even when an unknown data type returns
                // before anything is written.
                Result = stripLen;

                // Bytes per sample by data type, as in getGridLine.
                switch (DataType)
                {
                    case 1:
                    case 2:
                        _prms.SampleSize = 1; break;

                    case 3:
                    case 4:
                        _prms.SampleSize = 2; break;

                    case 5:
                    case 6:
                    case 7:
                        _prms.SampleSize = 4; break;

                    case 8:
                        _prms.SampleSize = 8; break;

                    default:
                        return Result;
                }

                int lp = 0;

                int stripBytesLen;
                // Row size in raw bytes uses the cached width once a strip exists.
                if (CachedWidth == 0)
                    stripBytesLen = stripLen * _prms.SampleSize;
                else
                    stripBytesLen = CachedWidth * _prms.SampleSize;

                Func<byte[], int, float> reader = sampleReader(DataType);

                // make sure, that for COLOR data only exact copy is done
                if ((CachedRowCount > 0) && (CurrentZoom == CachedZoom) &&
                    ((_linenr >= CachedFirstLine) && (_linenr < (CachedFirstLine + CachedRowCount))) &&
                    ((pixStrip >= CachedStartX) && ((pixStrip + stripLen) <= (CachedStartX + CachedWidth))))
                {
                    // Cache hit: offset is the row start plus the column shift in samples.
                    lp = _linenr - CachedFirstLine;
                    _prms.Buffer = PixelBuffer;
                    _prms.Offset = lp * stripBytesLen + (_prms.SampleSize * pixStrip - _prms.SampleSize * CachedStartX);
                    if (reader != null)
                        memoryCopyNative(ref _prms, ref _buffer, this, reader);
                    return Result;
                }

                // estimate previous strip
                bool restartLoading = true;
                // Strip sizing as in the other readers, with raw row bytes in the 1024000-byte
                // budget.
                int stripRequested = StripRows;

                if ((CachedWidth == stripLen) && (CachedZoom == CurrentZoom) && (pixStrip == CachedStartX))
                {
                    // allow to read more if possible starting from current line
                    int stripEnd = (1024000 - CachedRowCount * stripBytesLen) / stripBytesLen;
                    // Rows are limited to the gap above the cached start and to the budget.
                    if (CachedFirstLine > _linenr)
                    {
                        stripRequested = CachedFirstLine;
                        if (stripRequested > stripEnd)
                            stripRequested = stripEnd;
                    };
                };

                // amount of lines in image in current level
                int lines = (int)System.Math.Truncate((double)(FBitHeight + CurrentZoom - 1) / (double)CurrentZoom);
                // Reload starts at the requested line. The buffer limit here divides by raw row
                // bytes.
                if (restartLoading)
                {
                    CachedFirstLine = _linenr;
                    lp = 0;
                    stripRequested = StripRows;
                    CachedRowCount = StripRows;
                    if (((long)stripRequested * (long)stripBytesLen) > PixelBufferSize)
                    {
                        stripRequested = PixelBufferSize / stripBytesLen;
                        CachedRowCount = stripRequested;
                    }
                    ;
                    CachedZoom = CurrentZoom;
                    CachedStartX = pixStrip;
                    CachedWidth = stripLen;
                };

                // Bottom-of-image cut as in the other readers.
                int bufferLine = CachedFirstLine;

                if ((bufferLine + stripRequested) > lines)
                {
                    if ((CurrentZoom > 1) && (bufferLine > 0))
                        bufferLine--;

                    stripRequested = (lines - bufferLine);
                };

                // Get raw image data strip
                GisLayerMrSID.fnLoadStrip( ImageHandle, bufferLine, stripRequested, pixStrip, stripLen);
                // The copy starts at the strip start, since lp is 0.
                _prms.Buffer = PixelBuffer;
                _prms.Offset = lp * stripBytesLen;

                // memoryCopyNative writes CachedWidth values from index 0 of _buffer.
                if (reader != null)
                    memoryCopyNative(ref _prms, ref _buffer, this, reader);
            }
            catch (System.Exception)
            {
                // Any failure becomes a read error naming the file.
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }

            return Result ;
        }

        #endregion
        
        #endregion

        #region Public

        /// <inheritdoc/>
        public override void Alive() {
            // Reopens a layer released by Dormant; initializeDLL also rebuilds the strip buffer
            // then.
            if ( !IsOpened )
                initializeDLL() ;
        }

        /// <inheritdoc/>
        public override void Dormant( ) {
            // Runs only while the library is loaded, because fnFree needs its entry point.
            if ( GisLayerMrSID.SetUpProc != IntPtr.Zero )
            {
                // A zero handle means nothing is open, so fnFree is skipped.
                if ( ImageHandle != 0 )
                {
                    GisLayerMrSID.fnFree( ImageHandle );
                }

                // Dropping the buffer and zeroing CachedRowCount forces the next read to reopen
                // and reload. PixelBufferSize is kept, so initializeDLL knows to reallocate.
                PixelBuffer = null; 
                ImageHandle = 0 ;
                IsOpened = false ;

                CachedRowCount = 0;
                // Zoom is reset to full resolution; setFileScale sets it again before the next
                // scaled read.
                CurrentZoom = 1;
            }
        }

        /// <inheritdoc/>
        public override void Dispose() {
            // The flag makes a second Dispose a no-op, so the shared counter is decremented once
            // per instance.
            if ( !Disposed_ )
            {
                Dormant();
                // Balances the increment in the constructor.
                GisLayerMrSID.ActiveInstanceCount-- ;
                // The last live instance unloads the library and clears SetUpProc, so a later
                // instance loads it and resolves the entry points again.
                if ( GisLayerMrSID.ActiveInstanceCount <= 0 )
                {
                    if ( GisLayerMrSID.SetUpProc != IntPtr.Zero )
                    {
                        GdiInterop.GdiNative.FreeLibrary( GisLayerMrSID.SetUpProc ) ;
                    }

                    GisLayerMrSID.SetUpProc = IntPtr.Zero;
                    GisLayerMrSID.ActiveInstanceCount = 0;
                }

                // Base cleanup runs after the native resources are released.
                base.Dispose();
                Disposed_ = true;
            }
        }
        #endregion

        /// <summary>
        /// Create an object and initialize all variables.
        /// </summary>
        public TGIS_LayerMrSID() 
        {
            // Three entries each, one per output channel.
            ChannelOffsets = new int[3];
            ChannelMap = new int[3];

            // Counts live instances; Dispose decrements it and unloads the library at zero.
            GisLayerMrSID.ActiveInstanceCount++;

            // default value for quick read
            FNoDataValue = 32768f ;
            // Writes the default into Params as well; setupParams treats this value as a request
            // for the decoder's no-data value.
            Params.Pixel.GridNoValue = FNoDataValue;

            // by default assume that pixel 0 as transparent
            redTransp[ 0 ] = true ;

            greenTransp[ 0 ] = true ;

            blueTransp[ 0 ] = true ;

            // Marks the layer with the persistent subtype flag.
            FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;

            // native grid has its own resample method
            IncrementalPaint = false;
        }

        static TGIS_LayerMrSID()
        {
            // Forces the static initializer of GisLayerMrSID to run before any instance touches
            // its shared slots.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( GisLayerMrSID ).TypeHandle );
        }

        #region Helpers

        /// <summary>
        /// Tries georeference sources in order: the primary world file, the alternate world file,
        /// then a companion file whose path is PathTAB or derived from the layer path. If none
        /// exists, it falls back to the decoder's origin and resolution.
        /// </summary>
        private static void setupWorldFile( ref az.GeoReference _geoRef,
                                            TGIS_LayerMrSID _layer,
                                            string _ext,
                                            string _extAlt )
        {
            bool worldExists;
            bool anyExists;
            // Both candidates replace the layer path's extension; an empty _ext yields the bare
            // path with no extension.
            string worldPath = string.Concat( GisDefs.GetPathNoExt( _layer.Path ), _ext );
            string worldPathAlt = string.Concat( GisDefs.GetPathNoExt( _layer.Path ), _extAlt );
            string tabPath;

            if ( string.IsNullOrEmpty( _layer.PathTAB ) )
                tabPath = string.Concat( GisDefs.GetPathNoExt( _layer.Path ), TextHelpers.DecodeBase64Unicode("LgB0AGEAYgA=") );
            else
                tabPath = _layer.PathTAB;

            if ( System.IO.File.Exists( worldPath ) )
                worldExists = true;
            else
                worldExists = System.IO.File.Exists( worldPathAlt );

            if ( worldExists )
                anyExists = true;
            else
                anyExists = System.IO.File.Exists( tabPath );

            if ( anyExists )
            {
                // When only the companion file exists, setWorldFile still receives the primary
                // extension.
                if ( System.IO.File.Exists( worldPath ) )
                    _layer.setWorldFile( _ext );
                else if ( System.IO.File.Exists( worldPathAlt ) )
                    _layer.setWorldFile( _extAlt );
                else if ( System.IO.File.Exists( tabPath ) )
                    _layer.setWorldFile( _ext );
            }
            else
            {
                // Decoder georeference: scale and origin come from the open image, and the extent
                // collapses to the origin point.
                _geoRef.ScaleX  = GisLayerMrSID.fnImageResX( _layer.ImageHandle );
                _geoRef.ScaleY  = GisLayerMrSID.fnImageResY( _layer.ImageHandle );
                _geoRef.OriginX = GisLayerMrSID.fnImageOriginX( _layer.ImageHandle );
                _geoRef.OriginY = GisLayerMrSID.fnImageOriginY( _layer.ImageHandle );
                _geoRef.Extent.XMin = _geoRef.OriginX;
                _geoRef.Extent.XMax = _geoRef.OriginX;
                _geoRef.Extent.YMin = _geoRef.OriginY;
                _geoRef.Extent.YMax = _geoRef.OriginY;
                _layer.Extent = _geoRef.Extent;
                _layer.scaleX = _geoRef.ScaleX;
                _layer.scaleY = _geoRef.ScaleY;
                // Forces a negative Y scale, so rows run downward from the origin.
                if ( _layer.scaleY > 0f )
                    _layer.scaleY = -_layer.scaleY;
            }
        }

        /// <summary>
        /// Copies Length bytes from Data starting at Capacity into _buffer starting at
        /// TargetOffset. Array bounds are enforced only by the runtime.
        /// </summary>
        private static void memoryCopy( ref byte[] _buffer, ref ByteRecords2.CopyRecord _prms )
        {
            for ( int i = 0; i <= _prms.Length - 1; i++ )
                _buffer[ _prms.TargetOffset + i ] = _prms.Data[ _prms.Capacity + i ];
        }

        /// <summary>
        /// Maps the data type code to a reader that decodes one sample at a byte position into a
        /// float; unknown codes give null.
        /// </summary>
        private static Func<byte[], int, float> sampleReader( int _dataType )
        {
            switch ( _dataType )
            {
                case 1: return readUInt8;
                case 2: return readInt8;
                case 3: return readUInt16;
                case 4: return readInt16;
                case 5: return readUInt32;
                case 6: return readInt32;
                case 7: return readFloat32;
                case 8: return readFloat64;
                default: return null;
            }
        }

        /// <summary>
        /// Unsigned byte, 0 to 255.
        /// </summary>
        private static float readUInt8( byte[] _data, int _pos )
        {
            return _data[ _pos ];
        }

        /// <summary>
        /// The sbyte cast makes bytes 128 to 255 negative, for example 255 becomes -1.
        /// </summary>
        private static float readInt8( byte[] _data, int _pos )
        {
            return (sbyte)_data[ _pos ];
        }

        /// <summary>
        /// Little-endian: bytes 0x34, 0x12 give 0x1234 = 4660.
        /// </summary>
        private static float readUInt16( byte[] _data, int _pos )
        {
            return (ushort)( _data[ _pos ] | _data[ _pos + 1 ] << 8 );
        }

        /// <summary>
        /// The short cast keeps the sign: bytes 0xFF, 0xFF give -1.
        /// </summary>
        private static float readInt16( byte[] _data, int _pos )
        {
            return (short)( _data[ _pos ] | _data[ _pos + 1 ] << 8 );
        }

        /// <summary>
        /// The uint cast keeps values with the top bit set positive. float holds only 24
        /// significant bits, so large values round.
        /// </summary>
        private static float readUInt32( byte[] _data, int _pos )
        {
            return (uint)( _data[ _pos ] | _data[ _pos + 1 ] << 8 | _data[ _pos + 2 ] << 16 | _data[ _pos + 3 ] << 24 );
        }

        /// <summary>
        /// Without a cast the int result keeps the sign of the top byte.
        /// </summary>
        private static float readInt32( byte[] _data, int _pos )
        {
            return _data[ _pos ] | _data[ _pos + 1 ] << 8 | _data[ _pos + 2 ] << 16 | _data[ _pos + 3 ] << 24;
        }

        /// <summary>
        /// BitConverter reads in the machine's byte order.
        /// </summary>
        private static float readFloat32( byte[] _data, int _pos )
        {
            return BitConverter.ToSingle( _data, _pos );
        }

        /// <summary>
        /// The double is narrowed to float, losing precision and range.
        /// </summary>
        private static float readFloat64( byte[] _data, int _pos )
        {
            return (float)BitConverter.ToDouble( _data, _pos );
        }

        /// <summary>
        /// Produces Version / 3 output pixels. All but the last are colored in the loop; the last
        /// is handled separately so a no-data value there can also turn on transparency.
        /// </summary>
        private static void memoryCopyGrid( ref byte[] _buffer,
                                            TGIS_LayerMrSID _layer,
                                            ref TileHeaders.TileHeader _prms,
                                            Func<byte[], int, float> _read )
        {
            Elrevia.Vcl.TColor color;
            float value;
            int pos = 0;
            // Example: Version 30 gives 10 pixels; the loop covers indexes 0 to 8, and the last
            // pixel is written at byte 27.
            int last = _prms.Version / 3 - 2;

            for ( int i = 0; i <= last; i++ )
            {
                value = _read( _prms.Buffer, _prms.Offset + pos );
                pos += _prms.Length;
                // Exact float equality with the layer's no-data value picks the no-data color;
                // every other value goes through the color ramp.
                if ( value == _layer.FNoDataValue )
                    color = _layer.colorNoData;
                else
                    color = _layer.getColorRamp( value );
                // Low byte of the color goes first, then the second and third bytes.
                _buffer[ _prms.Flags + 3 * i ]     = (byte)( (int)color & 255 );
                _buffer[ _prms.Flags + 3 * i + 1 ] = (byte)( (int)color >> 8 & 255 );
                _buffer[ _prms.Flags + 3 * i + 2 ] = (byte)( (int)color >> 16 & 255 );
            }

            // the last pixel also decides about transparency
            value = _read( _prms.Buffer, _prms.Offset + pos );
            // Only a no-data value in the last pixel sets makeTransparent; no-data in the loop
            // does not.
            if ( value == _layer.FNoDataValue )
            {
                color = _layer.colorNoData;
                _layer.makeTransparent = true;
            }
            else
                color = _layer.getColorRamp( value );

            // Byte position of the last output pixel.
            pos = _prms.Version - 3;
            _buffer[ _prms.Flags + pos ]     = (byte)( (int)color & 255 );
            _buffer[ _prms.Flags + pos + 1 ] = (byte)( (int)color >> 8 & 255 );
            _buffer[ _prms.Flags + pos + 2 ] = (byte)( (int)color >> 16 & 255 );
        }

        /// <summary>
        /// Reads one value per cached column, advancing by the sample size, into _buffer from index
        /// 0.
        /// </summary>
        private static void memoryCopyNative( ref av.NativeLineRequest _prms,
                                              ref float[] _buffer,
                                              TGIS_LayerMrSID _layer,
                                              Func<byte[], int, float> _read )
        {
            int pos = 0;
            for ( int n = 0; n <= _layer.CachedWidth - 1; n++ )
            {
                _buffer[ n ] = _read( _prms.Buffer, _prms.Offset + pos );
                pos += _prms.SampleSize;
            }
        }

        #endregion

        #region LayerClassInfo

        /// <summary>
        /// Factory that lets the layer registry create this layer type. It records this type's
        /// handle and the pixel layer factory as its parent.
        /// </summary>
        [System.Runtime.InteropServices.ComVisibleAttribute(false)]
        [System.CLSCompliant(false)]
        public class LayerClassInfo : TGIS_LayerPixel.PixelLayerFactoryBase
        {
            public static TGIS_LayerMrSID.LayerClassInfo Instance;

            public LayerClassInfo()
            {
                FInstanceTypeHandle = typeof( TGIS_LayerMrSID ).TypeHandle;
                FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance;
            }

            /// <summary>
            /// The single shared factory is created on first use. The layer type's static
            /// initializer is also forced here, so GisLayerMrSID is initialized before any instance
            /// exists.
            /// </summary>
            static LayerClassInfo() 
            {
                Instance = new TGIS_LayerMrSID.LayerClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_LayerMrSID ).TypeHandle );
            }

            /// <summary>
            /// Create the instance and initialize all variables.
            /// </summary>
            public override object CreateInstance() 
            {
                // Each call returns a new layer, which increments the shared instance counter in
                // its constructor.
                object Result = new TGIS_LayerMrSID() ;
                return Result ;
            }
        }
        #endregion
    }
    #pragma warning restore 1591
}
