/*
 * Opens a grid file of 16-bit integer or 32-bit float samples and serves it to the pixel-layer
 * code as 24-bit colour lines, single values and float lines. OpenFile reads the binary header and
 * sizes a one-row cache. It may take size and extent from a companion text file, then checks the
 * grid against the file length and scans heights for the Z range. All later reads use the stream
 * it opens. Samples follow a 256-byte header, column by column, with row order reversed against
 * the requested line. setFileScale stores the zoom that ReadLineBytes and getNativeLine use to
 * thin columns, and both share one cached row keyed by file row and scale.
 */
namespace LorlaRel.NDK
{
	using System;
	
	using Elrevia.Delphi ;
	using Elrevia.Vcl ;
	
	/// <summary>
	///	    Layer for displaying BT raster format.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerBT")]
	public class TGIS_LayerBT : TGIS_LayerPixel
	{
		/// <summary>
		///   Type of value in BT file
		/// </summary>
		internal ushort bytesPerSample ;

		/// <summary>
		///   Two byte BT file grid data cache.
		/// </summary>
		internal System.Int16[] shortRow ;

		/// <summary>
		///   Scale of the cached line.
		/// </summary>
		internal System.Double cachedScale ;

		/// <summary>
		///   Current scale.
		/// </summary>
		internal System.Double fileScale ;

		/// <summary>
		///   Four byte BT file grid data cache.
		/// </summary>
		internal System.Single[] floatRow ;

		/// <summary>
		///   Cached line.
		/// </summary>
		internal System.Int32 cachedLineNo ;

		/// <summary>
		///   True if the text header declares most significant byte first order.
		/// </summary>
		internal System.Boolean byteOrderMsbFirst ;

		/// <summary>
		///   Layer for displaying BT raster format.
		/// </summary>
		public TGIS_LayerBT()
			: base ( )
		{
			// The layer is marked persistent and treated as a grid image.
			this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent ;
			this.FIsGridImage = true ;
			// -9999 is the default no-data value and is mirrored into Params.Pixel.GridNoValue; a
			// companion header with a no-data entry later overwrites both.
			this.FNoDataValue = -9999 ;
			this.Params.Pixel.GridNoValue = this.FNoDataValue ;
		}
		
		/// <summary>
		///   <para>
		///     Called to initialize file.
		///   </para>
		/// </summary>
		protected internal override void OpenFile ( )
		{
			System.String path ;
			System.Boolean exists ;
			System.String ext ;
			BtLayerHeaders.ExtentRecord extentRecord = default(BtLayerHeaders.ExtentRecord) ;
			BtLayerHeaders.BtLayerHeader header ;
			System.String companionPath = default(System.String);
			System.Int32 count ;
			
			header = new BtLayerHeaders.BtLayerHeader( ) ;
			header.AllocateData() ;
			// The extent starts at all zeros and stays so unless the binary header or the
			// companion file fills it.
			extentRecord.Extent = LorlaRel.NDK.Units.GisDefs.GisExtent( 0 , 0 , 0 , 0 ) ;
			
			try
			{
				// get file extension
				ext = LorlaRel.NDK.Units.GisDefs.GetFileExt( this.Path  ) ;
				// companionPath stays null unless the extension matches; File.Exists(null) returns
				// false, so any other extension takes its georeferencing from the binary header.
				if ( System.String.CompareOrdinal( strA : ext , strB : TextHelpers.DecodeBase64Unicode( "LgBiAHQA" ) ) == 0 )
				{
					companionPath = System.String.Concat( LorlaRel.NDK.Units.GisDefs.GetPathNoExt( this.Path ) , TextHelpers.DecodeBase64Unicode( "LgBwAHIAagA=" ) ) ;
				}
				// The output bitmap is 24 bits, three bytes per pixel. For a width of 10,
				// realLineWidth is (10*24+7)/8 = 30 and intLineWidth is 10*3 = 30.
				this.realBitCount = 24 ;
				this.colorsNo = 0 ;
				this.bitmapInfo.bmiHeader.biSize = 40 ;
				this.bitmapInfo.bmiHeader.biWidth = 0 ;
				this.bitmapInfo.bmiHeader.biHeight = 0 ;
				this.bitmapInfo.bmiHeader.biPlanes = 1 ;
				this.bitmapInfo.bmiHeader.biBitCount = 24 ;
				this.bitmapInfo.bmiHeader.biCompression = 0 ;
				this.bitmapInfo.bmiHeader.biSizeImage = 0 ;
				this.bitmapInfo.bmiHeader.biXPelsPerMeter = 0 ;
				this.bitmapInfo.bmiHeader.biYPelsPerMeter = 0 ;
				this.bitmapInfo.bmiHeader.biClrUsed = 0 ;
				this.bitmapInfo.bmiHeader.biClrImportant = 0 ;
				this.intBitCount = 24 ;
				// The stream stays open for the layer's lifetime; every seek in the read methods
				// uses it.
				this.fileStream = new Elrevia.Vcl.TFileStream( this.Path , 0 ) ;
				// read header of bt file
				header.ReadFrom( this.fileStream ) ;
				// Width, height and sample size come from the header fields FileCode, HeaderSize
				// and LayerType as filled by ReadFrom. A sample size other than 2 is handled as
				// 4-byte floats everywhere in the class.
				this.FBitWidth = header.FileCode ;
				this.FBitHeight = header.HeaderSize ;
				this.bytesPerSample = header.LayerType ;
				// This runs before the row buffers are allocated, so a header claiming more cells
				// than the file holds fails before any allocation.
				this.checkGridSize() ;
				this.realLineWidth = ( this.FBitWidth * this.realBitCount + 7 ) / 8 ;
				this.intLineWidth = this.FBitWidth * 3 ;
				// Only the buffer matching the sample size is allocated here; getNativeLine
				// allocates floatRow itself when it is still null, because 2-byte rows are
				// converted through it.
				if ( this.bytesPerSample == 2 )
				{
					count = this.FBitWidth ;
					if ( count < 0 )
					{
						count = 0 ;
					}
					System.Array.Resize( ref this.shortRow , count ) ;
				}
				else
				{
					count = this.FBitWidth ;
					if ( count < 0 )
					{
						count = 0 ;
					}
					System.Array.Resize( ref this.floatRow , count ) ;
				}
				// -1 matches no row, so the first line read always loads from the file. Scale
				// stays 1 until setFileScale runs.
				this.cachedLineNo = -1 ;
				this.fileScale = 1 ;
				this.cachedScale = 1 ;
				// The Z range starts inverted so that the first sample scanned by prepareMinMaxZ
				// sets both bounds.
				this.FMaxZ = -3.4E38f ;
				this.FMinZ = 3.4E38f ;
				
				if ( System.IO.File.Exists( companionPath ) )
				{
					// read the companion text header
					try
					{
						try
						{
							Elrevia.Delphi.Units.System.bbe( ref extentRecord.Title , companionPath ) ;
							Elrevia.Delphi.Units.System.bbh( extentRecord.Title ) ;
							// The companion header may change FBitWidth, FBitHeight, scaleX,
							// scaleY, the no-data value and the extent.
							ReadGridHeader( this , ref extentRecord ) ;
						} // try-finally
						finally
						{
							// bbf sits in finally so it runs even when parsing throws.
							Elrevia.Delphi.Units.System.bbf( extentRecord.Title ) ;
						}
					}
					catch
					{
						// A failed companion parse is swallowed: scales become 0 and opening
						// continues with whatever size and extent were set before the failure.
						this.scaleX = 0 ;
						this.scaleY = 0 ;
					}
				}
				else
				{
					// Without a companion, the pixel size is a header coordinate difference over
					// the grid size. For example, MinX 0, MinY 1000 and width 500 give scaleX 2. A
					// nonzero Ratio multiplies scaleY.
					this.scaleX = ( header.MinY - header.MinX ) / this.FBitWidth ;
					this.scaleY = ( header.MaxX - header.MaxY ) / this.FBitHeight ;
					if ( header.Ratio != 0 )
					{
						this.scaleY *= header.Ratio ;
					}
					// The corners use header fields in this crossed order, matching the
					// differences used for the scales above.
					extentRecord.Extent.XMin = header.MinX ;
					extentRecord.Extent.YMin = header.MaxX ;
					extentRecord.Extent.XMax = header.MinY ;
					extentRecord.Extent.YMax = header.MaxY ;
				}
				// Runs again because the companion header may have replaced the width and height.
				this.checkGridSize() ;
				this.Extent = extentRecord.Extent ;
				// Zoom 1 makes the scan read every column, so the initial Z range covers the whole
				// grid.
				this.prepareMinMaxZ( 1 ) ;
				
				// Runs after size, extent and Z range are set, so the base layer sees final
				// values.
				base.OpenFile() ;
				
				path = this.Path ;
				exists = System.IO.File.Exists( path ) ;
				if ( exists )
				{
					this.FAge = (System.DateTime)LorlaRel.NDK.Units.GisDefs.GisFileAge( this.Path ) ;
				}
				
				// Formats the info text with width and height, then appends a suffix chosen by
				// sample size.
				this.FFileInfo = Elrevia.Vcl.Units.SysUtils.Format(
					TextHelpers.DecodeBase64Unicode( "QgBpAG4AYQByAHkAIABUAGUAcgByAGkAYQBuACAARwByAGkAZAAgAEYAbwByAG0AYQB0ACgAQgBUACkADQAKACUAZAAgAHgAIAAlAGQAOwAgAA==" ) ,
					new System.Object[] { this.FBitWidth , this.FBitHeight }
				) ;
				
				if ( this.bytesPerSample == 2 )
				{
					this.FFileInfo += TextHelpers.DecodeBase64Unicode( "aQBuAHQAZQBnAGUAcgBzAA==" ) ;
				}
				else
				{
					this.FFileInfo += TextHelpers.DecodeBase64Unicode( "ZgBsAG8AYQB0AHMA" ) ;
				}
			} // try-except
			catch ( System.Exception )
			{
				// Any failure here, including checkGridSize's and stream errors, reaches the
				// caller as the same file-read exception carrying the path.
				throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD , this.Path , 0 ) ;
			}
		}
		
		/// <summary>
		///   <para>Set converting factor from image size to file size.</para>
		///   <para>
		///     Typical user will not need this method during normal usage of
		///     Viewer; // see TGIS_Viewer.Lock.
		///   </para>
		/// </summary>
		/// <param name="_dwidth">destination image width</param>
		/// <param name="_swidth">source image width</param>
		/// <returns>
		///   scale-factor (zoom)
		/// </returns>
		protected internal override System.Double setFileScale( System.Double _dwidth ,
		                                                        System.Double _swidth )
		{
			System.Double Result;
			
			// The ratio is clamped to at most 1, so reading never upsamples. 500 over 2000 gives
			// 0.25; 3000 over 1000 gives 3, clamped to 1. A zero source width or zero ratio gives
			// 1.
			if ( _swidth != 0 )
			{
				Result = _dwidth / _swidth ;
			}
			else
			{
				Result = 1 ;
			}
			if ( Result > 1 )
			{
				Result = 1 ;
			}
			if ( Result == 0 )
			{
				Result = 1 ;
			}
			// resolution of layer not the same then resolution of control
			this.fileScale = Result ;
			return Result ;
		}
		
		/// <summary>
		///   <para>Get line buffer from offset</para>
		/// </summary>
		/// <param name="_buffer">buffer</param>
		/// <param name="_offset">start of offset in buffer</param>
		/// <param name="_linenr">number of file line</param>
		/// <param name="_start">start read from byte</param>
		/// <param name="_bytes">number of bytes to read</param>
		/// <returns>
		///   number of bytes filled
		/// </returns>
		protected internal override System.Int32 ReadLineBytes( ref System.Byte[] _buffer ,
		                                                         System.Int32 _offset ,
		                                                         System.Int32 _linenr ,
		                                                         System.Int32 _start ,
		                                                         System.Int32 _bytes )
		{
			System.Int32 position ;
			System.Int32 column ;
			System.Int32 i ;
			System.Int32 pixels ;
			System.Int32 result ;
			System.Int32 readCnt ;
			System.Int32 line ;
			System.Double step ;
			Elrevia.Vcl.TColor color = default(Elrevia.Vcl.TColor);
			
			// With _bytes 300, pixels is 100; the method always reports all _bytes as filled.
			pixels = _bytes / 3 ;
			// _bytes is num of bytes that fits in one screen line, so
			// pixels is _bytes/3 - num of pixels
			try
			{
				// File rows run opposite to requested lines. With height 100, _linenr 10 and scale
				// 0.5: 100 - round(20) - 1 = 79. Results below 0 clamp to row 0.
				line = (System.Int32)( (System.Int64)this.FBitHeight - (System.Int64)System.Math.Round( (System.Double)( _linenr / this.fileScale ) ) - 1 ) ;
				if ( line < 0 )
				{
					line = 0 ;
				}
				result = _bytes ;
				// _start/3 is integer division before dividing by scale; _start 30 at scale 0.5
				// gives column 20.
				column = (System.Int32)( (System.Int64)System.Math.Round( (System.Double)( _start / 3 / this.fileScale ) ) ) ;
				// The cache key is the file row and scale only; a hit skips all file access and
				// reuses the buffer.
				if ( ( this.cachedLineNo != line ) || ( this.cachedScale != this.fileScale ) )
				{
					readCnt = 0 ;
					// Columns are thinned by accumulation: step starts at half the scale, gains
					// the scale per column, and a sample is read whenever it reaches 1. At scale
					// 0.5 it goes 0.75 skip, 1.25 read, 0.75 skip, 1.25 read, taking every second
					// column. At scale 1 every column is read.
					step = this.fileScale / 2 ;
					if ( this.bytesPerSample == 4 )
					{
						position = ( ( line + column * this.FBitHeight ) << 2 ) + 256 ;
						for ( i = 0 ; i < this.FBitWidth ; i++ )
						{
							step += this.fileScale ;
							if ( step >= 1 )
							{
								this.fileStream.Seek( position , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
								this.fileStream.Read( ref this.floatRow[ readCnt ] , 4 ) ;
								step-- ;
								readCnt++ ;
								// Stops once a screen line's worth of samples is collected, even
								// if columns remain.
								if ( readCnt == pixels )
								{
									break;
								}
							}
							// Moves one column, height*4 bytes, whether or not a sample was read
							// there.
							position += this.FBitHeight << 2 ;
						}
					}
					else
					{
						// The same walk as above with 2-byte samples, so offsets and strides are
						// doubled rather than quadrupled.
						position = ( ( line + column * this.FBitHeight ) << 1 ) + 256 ;
						for ( i = 0 ; i < this.FBitWidth ; i++ )
						{
							step += this.fileScale ;
							if ( step >= 1 )
							{
								this.fileStream.Seek( position , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
								this.fileStream.Read( ref this.shortRow[ readCnt ] , 2 ) ;
								step-- ;
								readCnt++ ;
								if ( readCnt == pixels )
								{
									break;
								}
							}
							position += this.FBitHeight << 1 ;
						}
					}
					this.cachedScale = this.fileScale ;
					this.cachedLineNo = line ;
				}
				position = 0 ;
				// Each sample goes through getColorRamp, and the colour's low byte is written
				// first, then bits 8–15 and 16–23. The last pixel is handled after the loop with
				// the same byte order, giving pixels*3 bytes from _offset.
				for ( i = 0 ; i <= pixels - 2 ; i++ )
				{
					if ( this.bytesPerSample == 2 )
					{
						color = this.getColorRamp( this.shortRow[ i ] ) ;
						_buffer[ _offset + position ] = (System.Byte)(System.Int32)color ;
						_buffer[ _offset + position + 1 ] = (System.Byte)((System.Int32)color >> 8 ) ;
						_buffer[ _offset + position + 2 ] = (System.Byte)((System.Int32)color >> 16 ) ;
					}
					else
					{
						color = this.getColorRamp( this.floatRow[ i ] ) ;
						_buffer[ _offset + position ] = (System.Byte)(System.Int32)color ;
						_buffer[ _offset + position + 1 ] = (System.Byte)((System.Int32)color >> 8 ) ;
						_buffer[ _offset + position + 2 ] = (System.Byte)((System.Int32)color >> 16 ) ;
					}
					position += 3 ;
				}
				if ( this.bytesPerSample == 2 )
				{
					color = this.getColorRamp( this.shortRow[ pixels - 1 ] ) ;
				}
				else
				{
					color = this.getColorRamp( this.floatRow[ pixels - 1 ] ) ;
				}
				_buffer[ _offset + position ] = (System.Byte)((System.Int32)color & 0xFF) ;
				color = (Elrevia.Vcl.TColor)((System.Int32)color >> 8) ;
				_buffer[ _offset + position + 1 ] = (System.Byte)((System.Int32)color & 0xFF) ;
				color = (Elrevia.Vcl.TColor)((System.Int32)color >> 8) ;
				_buffer[ _offset + position + 2 ] = (System.Byte)((System.Int32)color & 0xFF) ;
			} // try-except
			catch ( System.Exception )
			{
				// Stream or indexing failures become the file-read exception with the path.
				throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD , this.Path , 0 ) ;
			}
			return result ;
		}
		
		/// <summary>
		///   <para>Get value for given pixel.</para>
		/// </summary>
		/// <param name="_pt">pixel coordinates (column , row)</param>
		/// <param name="_ar">resulting list of values for each band</param>
		/// <returns>
		///   True if value was set.
		/// </returns>
		protected internal override System.Boolean getNativeValue( Elrevia.Vcl.TPoint _pt ,
		                                                           System.Double[] _ar )
		{
			System.Boolean Result;
			System.Int32 index ;
			System.Int16 shortValue = default(System.Int16);
			System.Single floatValue = default(System.Single);
			
			try
			{
				Result = true ;
				if ( this.bytesPerSample == 2 )
				{
					// Column X and row Y counted from the other end map to sample X*height +
					// (height-1-Y). With height 100, X 2 and Y 0: (300-1)*2+256 = 854. This reads
					// directly and bypasses the row cache.
					index = ( ( ( _pt.X + 1 ) * this.FBitHeight - _pt.Y - 1 ) << 1 ) + 256 ;
					this.fileStream.Seek( index , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
					this.fileStream.Read( ref shortValue , 2 ) ;
					// Only the first band slot is written; the result is true whenever no
					// exception occurs.
					_ar[0 ] = shortValue ;
				}
				else
				{
					index = ( ( ( _pt.X + 1 ) * this.FBitHeight - _pt.Y - 1 ) << 2 ) + 256 ;
					this.fileStream.Seek( index , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
					this.fileStream.Read( ref floatValue , 4 ) ;
					_ar[0 ] = floatValue ;
				}
			} // try-except
			catch ( System.Exception )
			{
				throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD , this.Path , 0 ) ;
			}
			return Result ;
		}
		
		/// <summary>
		///   <para>Read native values from single line.</para>
		/// </summary>
		/// <param name="_buffer">where data will be saved</param>
		/// <param name="_linenr">line number</param>
		/// <param name="_startIdx">data startIndex</param>
		/// <param name="_count">number of element to read</param>
		/// <returns>
		///   number of values returned
		/// </returns>
		protected internal override System.Int32 getNativeLine( ref System.Single[] _buffer ,
		                                                        System.Int32 _linenr ,
		                                                        System.Int32 _startIdx ,
		                                                        System.Int32 _count )
		{
			System.Int32 Result;
			System.Int32 readCnt ;
			System.Double scale ;
			System.Int32 line ;
			System.Int32 position ;
			System.Int32 column ;
			System.Int32 i ;
			System.Int32 count ;
			System.Int32 length ;
			
			try
			{
				count = _count ;
				// Uses the same row mapping as ReadLineBytes, so both methods share cache keys.
				line = (System.Int32)( (System.Int64)this.FBitHeight - (System.Int64)System.Math.Round( (System.Double)( _linenr / this.fileScale ) ) - 1 ) ;
				if ( line < 0 )
				{
					line = 0 ;
				}
				// For 2-byte files floatRow was not allocated in OpenFile, but it is needed below
				// to widen the shorts.
				if ( this.floatRow == null )
				{
					length = this.FBitWidth ;
					if ( length < 0 )
					{
						length = 0 ;
					}
					System.Array.Resize( ref this.floatRow , length ) ;
				}
				Result = count ;
				// _startIdx counts samples, not bytes, so there is no division by 3 here.
				column = (System.Int32)( (System.Int64)System.Math.Round( (System.Double)( _startIdx / this.fileScale ) ) ) ;
				// A row already loaded by either ReadLineBytes or this method at the same scale is
				// reused without reading.
				if ( ( this.cachedLineNo != line ) || ( this.cachedScale != this.fileScale ) )
				{
					readCnt = 0 ;
					// This is the same thinning as in ReadLineBytes, stopping at _count samples.
					scale = this.fileScale / 2 ;
					if ( this.bytesPerSample == 4 )
					{
						position = ( ( line + column * this.FBitHeight ) << 2 ) + 256 ;
						for ( i = 0 ; i < this.FBitWidth ; i++ )
						{
							scale += this.fileScale ;
							if ( scale >= 1 )
							{
								this.fileStream.Seek( position , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
								this.fileStream.Read( ref this.floatRow[ readCnt ] , 4 ) ;
								scale-- ;
								readCnt++ ;
								if ( readCnt == count )
								{
									break;
								}
							}
							position += this.FBitHeight << 2 ;
						}
					}
					else
					{
						position = ( ( line + column * this.FBitHeight ) << 1 ) + 256 ;
						for ( i = 0 ; i < this.FBitWidth ; i++ )
						{
							scale += this.fileScale ;
							if ( scale >= 1 )
							{
								this.fileStream.Seek( position , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
								this.fileStream.Read( ref this.shortRow[ readCnt ] , 2 ) ;
								scale-- ;
								readCnt++ ;
								if ( readCnt == count )
								{
									break;
								}
							}
							position += this.FBitHeight << 1 ;
						}
					}
					this.cachedScale = this.fileScale ;
					this.cachedLineNo = line ;
				}
				// ReadLineBytes caches the same line in shortRow alone
				if ( this.bytesPerSample == 2 )
				{
					for ( i = 0 ; i < count ; i++ )
					{
						this.floatRow[ i ] = (System.Single)this.shortRow[ i ] ;
					}
				}
				// Copies exactly _count values and returns _count regardless of how many samples
				// the loop actually read.
				for ( i = 0 ; i < count ; i++ )
				{
					_buffer[ i ] = this.floatRow[ i ] ;
				}
			} // try-except
			catch ( System.Exception )
			{
				throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD , this.Path , 0 ) ;
			}
			return Result ;
		}
		
		/// <summary>
		///   <para>
		///     Calculate min and max heights. Use levl to provide lod
		///     accordingly to bitmap size.
		///   </para>
		/// </summary>
		/// <param name="_zoom">zoom level (-1:auto; 0.001-1 scale factor)</param>
		protected internal void prepareMinMaxZ( System.Double _zoom = -1 )
		{
			System.Int32 i ;
			System.Int32 j ;
			System.Int32 columnSize ;
			System.Int32 count ;
			System.Double scale ;
			System.Double step ;
			System.Double samples ;
			System.Single[] singles = default(System.Single[]);
			System.Int16[] shorts = default(System.Int16[]);
			
			// One whole column of height samples is read at a time; columnSize is its byte length,
			// giving the stride between columns.
			if ( this.bytesPerSample == 2 )
			{
				count = this.FBitHeight ;
				if ( count < 0 )
				{
					count = 0 ;
				}
				shorts = new System.Int16[ count ] ;
				columnSize = this.FBitHeight << 1 ;
			}
			else
			{
				count = this.FBitHeight ;
				if ( count < 0 )
				{
					count = 0 ;
				}
				singles = new System.Single[ count ] ;
				columnSize = this.FBitHeight << 2 ;
			}
			
			// Zoom in (0,1] gives round(width*zoom) columns, at least 1; any other zoom gives
			// min(200, width).
			if ( ( _zoom > 0 ) && ( _zoom <= 1 ) )
			{
				samples = (System.Int64)System.Math.Round( (System.Double)( this.FBitWidth * _zoom ) ) ;
				if ( samples == 0 )
				{
					samples = 1 ;
				}
			}
			else
			{
				if ( 200 > this.FBitWidth )
				{
					samples = this.FBitWidth ;
				}
				else
				{
					samples = 200 ;
				}
			}
			
			// For width 1000 in auto mode: samples 200, step 0.2, start 0.1. The accumulator
			// reaches 1 at i = 4, 9, 14 and so on, reading every fifth column. Zoom 1 gives step 1
			// and reads every column.
			step = samples / this.FBitWidth ;
			scale = step / 2 ;
			for ( i = 0 ; i < this.FBitWidth ; i++ )
			{
				scale += step ;
				if ( scale >= 1 )
				{
					scale-- ;
					// Column i starts at 256 + columnSize*i; its height samples are then read
					// sequentially from there.
					this.fileStream.Seek( 256 + columnSize * i , Elrevia.Vcl.TSeekOrigin.soBeginning ) ;
					if ( this.bytesPerSample == 2 )
					{
						for ( j = 0 ; j < this.FBitHeight ; j++ )
						{
							this.fileStream.Read( ref shorts[ j ] , 2 ) ;
						}
					}
					else
					{
						for ( j = 0 ; j < this.FBitHeight ; j++ )
						{
							this.fileStream.Read( ref singles[ j ] , 4 ) ;
						}
					}
					// Bounds only widen and are never reset here; OpenFile initialises them before
					// the first call.
					for ( j = 0 ; j < this.FBitHeight ; j++ )
					{
						if ( this.bytesPerSample == 2 )
						{
							if ( shorts[ j ] < this.FMinZ )
							{
								this.FMinZ = (System.Single)shorts[ j ] ;
							}
							if ( shorts[ j ] > this.FMaxZ )
							{
								this.FMaxZ = (System.Single)shorts[ j ] ;
							}
						}
						else
						{
							if ( singles[ j ] < this.FMinZ )
							{
								this.FMinZ = singles[ j ] ;
							}
							if ( singles[ j ] > this.FMaxZ )
							{
								this.FMaxZ = singles[ j ] ;
							}
						}
					}
				}
			}
		}
		
		/// <summary>
		///   Verify that the grid dimensions fit into the data part of the file.
		/// </summary>
		private void checkGridSize( )
		{
			// The 64-bit product keeps large width*height from overflowing Int32. A 100 x 100 grid
			// of 2-byte samples needs a file of at least 256 + 20000 bytes.
			System.Int64 sampleSize = ( this.bytesPerSample == 2 ) ? 2 : 4 ;
			System.Int64 cells = (System.Int64)this.FBitWidth * (System.Int64)this.FBitHeight ;
			if ( cells > ( this.fileStream.Size - 256 ) / sampleSize )
			{
				throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD , this.Path , 0 ) ;
			}
		}
		
		/// <summary>
		///   Destroy the object.
		/// </summary>
		public override void Dispose( )
		{
			// The flag makes repeated calls do nothing; Dormant runs before the base class is
			// disposed.
			if ( !this.Disposed_ )
			{
				this.Dormant() ;
				
				base.Dispose() ;
				
				this.Disposed_ = true ;
			}
		}
		
		/// <summary>
		///   Determine common file parameters.
		/// </summary>
		/// <param name="_layer">the source LorlaRel.NDK.TGIS_LayerBT to be filled with info</param>
		/// <param name="_reader">the definition object to be set</param>
		private static void ReadGridHeader( [System.Runtime.InteropServices.In] TGIS_LayerBT _layer ,
		                                    [System.Runtime.InteropServices.In] ref BtLayerHeaders.ExtentRecord _reader )
		{
			// The two-slot token buffer is reused for every header line.
			BtLayerHeaders.ParsedLine fmtext ;
			fmtext.Tokens = new System.String[2 ] ; 
			System.Boolean centered = false ;
			System.Double centerX = 0 ;
			System.Double centerY = 0 ;
			System.Byte first ;
			
			// The loop ends on an empty first token (end of file or blank line) or a key not
			// starting with an ASCII letter, codes 65–90 or 97–122. Unrecognised keys starting
			// with a letter are skipped. Keys compare in upper case because ReadHeaderLine upcases
			// every character.
			do
			{
				ReadHeaderLine( ref _reader , ref fmtext ) ;
				if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : "" ) == 0 )
				{
					break;
				}
				if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "TgBDAE8ATABTAA==" ) ) == 0 )
				{
					// StrToInt throws on a non-integer value, which OpenFile's companion catch
					// turns into zero scales.
					_layer.FBitWidth = Elrevia.Vcl.Units.SysUtils.StrToInt( fmtext.Tokens[1 ] ) ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : "NROWS" ) == 0 )
				{
					_layer.FBitHeight = Elrevia.Vcl.Units.SysUtils.StrToInt( fmtext.Tokens[1 ] ) ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "WABMAEwAQwBPAFIATgBFAFIA" ) ) == 0 )
				{
					_reader.Extent.XMin = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( fmtext.Tokens[1 ] ) ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "WQBMAEwAQwBPAFIATgBFAFIA" ) ) == 0 )
				{
					_reader.Extent.YMin = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( fmtext.Tokens[1 ] ) ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "WABMAEwAQwBFAE4AVABFAFIA" ) ) == 0 )
				{
					centerX = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( fmtext.Tokens[1 ] ) ;
					centered = true ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "WQBMAEwAQwBFAE4AVABFAFIA" ) ) == 0 )
				{
					centerY = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( fmtext.Tokens[1 ] ) ;
					centered = true ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "QwBFAEwATABTAEkAWgBFAA==" ) ) == 0 )
				{
					_layer.scaleX = Elrevia.Vcl.Units.SysUtils.StrToFloat( fmtext.Tokens[1 ] ) ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "TgBPAEQAQQBUAEEAXwBWAEEATABVAEUA" ) ) == 0 )
				{
					// Replaces the default no-data value and marks colour entry 0 transparent in
					// all three channels.
					_layer.FNoDataValue = (System.Single)LorlaRel.NDK.Units.GisDefs.DotStrToFloat( fmtext.Tokens[1 ] ) ;
					_layer.Params.Pixel.GridNoValue = _layer.FNoDataValue ;
					_layer.redTransp[0 ] = true ;
					_layer.greenTransp[0 ] = true ;
					_layer.blueTransp[0 ] = true ;
				}
				else if ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : TextHelpers.DecodeBase64Unicode( "QgBZAFQARQBPAFIARABFAFIA" ) ) == 0 )
				{
					// The flag is true only for one exact value; any other value sets it false.
					if ( System.String.CompareOrdinal( strA : fmtext.Tokens[1 ], strB : TextHelpers.DecodeBase64Unicode( "TQBTAEIARgBJAFIAUwBUAA==" ) ) == 0 )
					{
						_layer.byteOrderMsbFirst = true ;
					}
					else
					{
						_layer.byteOrderMsbFirst = false ;
					}
				}
				else
				{
					first = (System.Byte)fmtext.Tokens[0 ][ 0 ] ;
					if ( ( first < 65 ) || ( ( first >= 91 ) && ( ( first < 97 ) || ( first >= 123 ) ) ) )
					{
						break;
					}
				}
			}
			while ( System.String.CompareOrdinal( strA : fmtext.Tokens[0 ], strB : "" ) != 0 ) ;
			// Both axes are sized from scaleX, so cells are square; scaleY is its negative.
			_layer.scaleY = - _layer.scaleX ;
			if ( centered )
			{
				// Centre coordinates override the corner entries. Centre 500, width 100 and scaleX
				// 2 give XMin 400 and XMax 600; Y uses the height the same way.
				_reader.Extent.XMin = centerX - _layer.FBitWidth * _layer.scaleX / 2 ;
				_reader.Extent.YMin = centerY - _layer.FBitHeight * _layer.scaleX / 2 ;
			}
			_reader.Extent.XMax = _reader.Extent.XMin + _layer.FBitWidth * _layer.scaleX ;
			_reader.Extent.YMax = _reader.Extent.YMin + _layer.FBitHeight * _layer.scaleX ;
			// setExtent receives the same extent that OpenFile later assigns to Extent.
			_layer.setExtent( _reader.Extent ) ;
		}
		
		/// <summary>
		///   Read text version of grid header.
		/// </summary>
		/// <param name="_reader">the definition object to be set</param>
		/// <param name="_fmtext">key and value read from the line</param>
		private static void ReadHeaderLine( [System.Runtime.InteropServices.In] ref BtLayerHeaders.ExtentRecord _reader ,
		                                    [System.Runtime.InteropServices.In] ref BtLayerHeaders.ParsedLine _fmtext )
		{
			System.String text ;
			System.Int32 length ;
			System.Int32 part ;
			System.Int32 pos ;
			System.Char current ;
			
			// Both tokens are cleared first, so at end of file the caller sees an empty key and
			// its loop ends.
			_fmtext.Tokens[0 ] = "" ;
			_fmtext.Tokens[1 ] = "" ;
			if ( ! _reader.Title.Eof() )
			{
				// The whole line is taken as a string, and ReadLn then moves to the next line.
				text = _reader.Title.ReadWideString() ;
				_reader.Title.ReadLn() ;
				length = ( text == null ) ? 0 : text.Length ;
				part = 0 ;
				// Only spaces and carriage returns separate tokens. Leading separators are skipped
				// because part moves to 1 only after token 0 has text. The first separator after
				// token 1 stops the scan, so any third word is ignored. "  ncols   512" gives
				// NCOLS and 512.
				for ( pos = 1 ; pos <= length ; pos++ )
				{
					current = text[ pos - 1 ] ;
					if ( ( current == '\r' ) || ( current == ' ' ) )
					{
						if ( ( part == 0 ) && ( System.String.CompareOrdinal( strA : _fmtext.Tokens[0 ], strB : "" ) != 0 ) )
						{
							part = 1 ;
						}
						else if ( ( part == 1 ) && ( System.String.CompareOrdinal( strA : _fmtext.Tokens[1 ], strB : "" ) != 0 ) )
						{
							break;
						}
					}
					else
					{
						_fmtext.Tokens[ part ] = System.String.Concat( _fmtext.Tokens[ part ] , Elrevia.Delphi.Units.System.UpCase( text[ pos - 1 ] ).ToString() ) ;
					}
				}
			}
		}
		
		/// <summary>
		/// The static constructor creates the shared Instance when the class is first used, and new
		/// hides the base factory's Instance. FClassParent links to the pixel-layer factory.
		/// CreateInstance returns a fresh layer on which OpenFile has not yet run.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class LayerFactory : TGIS_LayerPixel.PixelLayerFactoryBase
		{
			public static new TGIS_LayerBT.LayerFactory Instance ;
			public LayerFactory( )
				: base( )
			{
				this.FInstanceTypeHandle = typeof( TGIS_LayerBT ).TypeHandle ;
				this.FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance ;
			}
			static LayerFactory( )
			{
				Instance = new TGIS_LayerBT.LayerFactory();
			}
			public override System.Object CreateInstance( )
			{
				System.Object instance ;
				instance =new TGIS_LayerBT(  ) ;
				return instance ;
			}
		}
	}
}
