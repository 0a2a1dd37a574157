/*
 * Writes georeferenced TIFF images, plain or LZW-compressed, from bitmaps handed in piece by
 * piece. The write constructor opens the file, lays down the 8-byte header and the resolution,
 * bits-per-sample and software values, and marks where image data starts. Each Write call draws a
 * bitmap into a reusable tile bitmap and passes its rows to writeLine. For uncompressed output,
 * writeLine seeks to each row's place in the raster; for LZW, it feeds the row to the encoder and
 * appends the output. Dispose then writes the palette, tile tables and GeoTIFF values into a
 * shared static tag table, writes the sorted directory and patches its offset into the header, so
 * it must come after the last Write.
 */
namespace LorlaRel.NDK
{
	/// <summary>
	/// TIFF file access.
	/// </summary>
	public class TGIS_FileTIFF
		: TGIS_FilePixel
	{
		/// <summary>
		/// Taken from the chosen subformat; it decides whether writeLine compresses and which strip
		/// or tile tags Dispose writes.
		/// </summary>
		internal TGIS_CompressionType Compression;

		/// <summary>
		/// Set only by the write constructor; Dispose builds the tag directory only when this is
		/// true, so an instance made by the parameterless constructor writes none.
		/// </summary>
		internal bool HasTags;

		/// <summary>
		/// Where image data begins, 38 after the constructor's fixed block (8 header, 8 and 8
		/// rational, 6 bits-per-sample, 8 software bytes); uncompressed rows are placed from here
		/// and strip offsets point here.
		/// </summary>
		internal uint DataOffset;

		/// <summary>
		/// Offset of the XResolution rational; an 8-byte rational does not fit in a directory
		/// entry's 4-byte value, so the entry points at it.
		/// </summary>
		internal uint XResolutionOffset;

		internal uint YResolutionOffset;

		/// <summary>
		/// Offset of the 8 software bytes that tag 305 points to.
		/// </summary>
		internal uint SoftwareOffset;

		/// <summary>
		/// Set by WriteDirectory; Dispose writes it into header bytes 4 to 7, where TIFF keeps the
		/// first directory offset.
		/// </summary>
		internal uint IfdOffset;

		/// <summary>
		/// Offset of three 16-bit sample sizes, used in the 24-bit case, whose BitsPerSample entry
		/// has count 3 and points here.
		/// </summary>
		internal uint BitsPerSampleOffset;

		/// <summary>
		/// Dispose derives the tiepoint corner (XMin, YMax) and the pixel size from this extent.
		/// </summary>
		internal TGIS_Extent Extent;

		/// <summary>
		/// Read once from the tile bitmap, 256 entries for 8-bit or 16 for 4-bit images;
		/// WritePalette turns it into the ColorMap.
		/// </summary>
		internal Elrevia.Vcl.tagPALETTEENTRY[] Palette;

		/// <summary>
		/// Keeps the palette from being read again on later tiles and makes Dispose add the
		/// ColorMap tag.
		/// </summary>
		internal bool HasPalette;

		/// <summary>
		/// Set whenever LZW is used, even when a single strip results; Dispose writes tile tags
		/// only when there is also more than one tile.
		/// </summary>
		internal bool IsTiled;

		internal byte[] ScratchBuffer;

		/// <summary>
		/// Created at the size of the first bitmap passed to Write and reused for every later call,
		/// so all tiles come out in the file's pixel format.
		/// </summary>
		internal Elrevia.Vcl.TBitmap TileBitmap;

		/// <summary>
		/// File stream for exported file.
		/// </summary>
		protected internal Elrevia.Vcl.TFileStream fileStream;

		/// <summary>
		/// Calculated line width for pixel type.
		/// </summary>
		protected internal int bitLineWidth;

		/// <summary>
		/// Calculated line width for bitmap.
		/// </summary>
		protected internal int byteLineWidth;

		/// <summary>
		/// Calculated line width for bitmap.
		/// </summary>
		protected internal int byteTileWidth;

		/// <summary>
		/// Calculated line width of given tile for bitmap.
		/// </summary>
		protected internal int byteRTileWidth;

		/// <summary>
		/// Work buffer (for TIFF LZW)
		/// </summary>
		protected internal Elrevia.Vcl.TBitmap workBmp;

		/// <summary>
		/// Work pointer (for TIFF LZW)
		/// </summary>
		protected internal int workIdx;

		/// <summary>
		/// LZW compression record structure
		/// </summary>
		protected internal TGIS_FileTIFFLZWCompRecord Lzw;

		/// <summary>
		/// Create a TIFF export format.
		/// </summary>
		/// <param name="_path">
		/// file path
		/// </param>
		/// <param name="_ext">
		/// extent
		/// </param>
		/// <param name="_width">
		/// file width
		/// </param>
		/// <param name="_height">
		/// file height
		/// </param>
		/// <param name="_compression">
		/// compression
		/// </param>
		/// <param name="_subformat">
		/// image subformat depended on file normat
		/// </param>
		/// <param name="_dpi">
		/// exported resolution in dpi
		/// </param>
		/// <param name="_mode"> (unused)
		/// </param>
		[Elrevia.Delphi.TIdentifier("CreateForWrite")]
		public unsafe TGIS_FileTIFF([System.Runtime.InteropServices.In]string _path, [System.Runtime.InteropServices.In]TGIS_Extent _ext, [System.Runtime.InteropServices.In]int _width, [System.Runtime.InteropServices.In]int _height, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(90)]int _compression, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(0)]int _subformat, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(300)]int _dpi, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(TGIS_FilePixel.TOverloadTag.Default)]TGIS_FilePixel.TOverloadTag _mode)
			: 
			base(_path, _ext, _width, _height, _compression, _subformat, _dpi, TGIS_FilePixel.TOverloadTag.Default)
		{
			// Compression comes from the subformat resolved by the base constructor, not directly
			// from _compression.
			this.Compression = this.subFormat.Compression;
			this.HasTags = true;
			this.Extent = _ext;
			// The numerator is dpi times the denominator, so the rational equals the dpi: 300 dpi
			// with denominator D is written as 300D/D. The value is a static shared by all
			// instances.
			LorlaRel.NDK.Units.GisFileTIFF.ResolutionNumerator = this.Dpi * LorlaRel.NDK.Units.GisFileTIFF.ResolutionDenominator;
			// byteLineWidth is the byte size of a full image row: width 101 gives 101 bytes at 8
			// bits, 51 at 4 bits, 13 at 1 bit and 303 at 24 bits; other pixel formats raise an
			// error.
			switch (this.subFormat.PixelFormat)
			{
				case Elrevia.Vcl.TPixelFormat.pf8bit:
				{
					this.FPixelFormat = Elrevia.Vcl.TPixelFormat.pf8bit;
					this.byteLineWidth = _width;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf4bit:
				{
					this.FPixelFormat = Elrevia.Vcl.TPixelFormat.pf4bit;
					this.byteLineWidth = (_width + 1) / 2;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf1bit:
				{
					this.FPixelFormat = Elrevia.Vcl.TPixelFormat.pf1bit;
					this.byteLineWidth = (_width + 7) / 8;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf24bit:
				{
					this.FPixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit;
					this.byteLineWidth = 3 * _width;
					break;
				}
				default:
				{
					throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPIXELFORMAT, "", 0);
				}
			}

			this.writeWorldFile(_ext, TextHelpers.DecodeBase64Unicode("LgBUAEYAVwA="));
			this.bitLineWidth = 3 * _width;
			try
			{
				this.fileStream = new Elrevia.Vcl.TFileStream(_path, (ushort)65535);
				// The header fills bytes 0 to 7; its last four bytes hold the first directory
				// offset, which Dispose overwrites once the directory has been written.
				this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.Header, 8);
				this.XResolutionOffset = (uint)this.fileStream.Position;
				this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.ResolutionNumerator, 4);
				this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.ResolutionDenominator, 4);
				this.YResolutionOffset = (uint)this.fileStream.Position;
				this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.ResolutionNumerator, 4);
				this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.ResolutionDenominator, 4);
				this.BitsPerSampleOffset = (uint)this.fileStream.Position;
				// One 16-bit size per RGB sample, referenced by the 24-bit BitsPerSample entry.
				for (int sample = 0; sample < 3; sample++)
				{
					this.fileStream.Write(LorlaRel.NDK.Units.GisFileTIFF.BitsPerSample[sample], 2);
				}
				this.SoftwareOffset = (uint)this.fileStream.Position;
				this.fileStream.Write(Elrevia.Delphi.Units.System.BytesOf(TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAA==")), 8);
				// Everything writeLine writes begins at this position.
				this.DataOffset = (uint)this.fileStream.Position;
			}
			catch (System.Exception ex)
			{
				// Non-Exception objects thrown through the runtime arrive wrapped in
				// RuntimeWrappedException; the inner object is kept as LastException before a
				// write error naming the path is raised.
				object error = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.LastException = error;
				throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEWRITE, this.Path, 0);
			}
		}

		/// <summary>
		/// Runs the static constructor of Units.GisFileTIFF, so its shared Header, Tags and
		/// resolution values exist before any instance uses them.
		/// </summary>
		static TGIS_FileTIFF()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTIFF).TypeHandle);
		}

		/// <summary>
		/// Used by the factory's Create; opens no stream and leaves HasTags false, so Dispose
		/// writes no directory.
		/// </summary>
		public TGIS_FileTIFF()
		{
		}

		/// <summary>
		/// Returns how many bytes this call placed at the start of Lzw.outBuff. Mode 0 starts a new
		/// code stream: it resets the bit accumulator and input, then EncodeLzw emits a clear code
		/// first. Mode 2 takes no input and ends the stream, and any other mode continues it with a
		/// new block. Unfinished bits and staged bytes stay in Lzw between calls, so a call may
		/// return 0 and its output may appear in a later call.
		/// </summary>
		internal int CompressLzw(byte[] _data, int _count, int _mode)
		{
			IdRecords.IdRecord state;
			state.Index = 0;
			switch (_mode)
			{
				case 0:
				{
					this.Lzw.inData = _data;
					if (this.Lzw.outBuff == null)
					{
						// Allocated once, at the first mode-0 call, and sized from that call's
						// count: 768 input bytes give 15*768+254 = 11774. Later calls reuse it,
						// since every call writes from index 0.
						this.Lzw.outBuff = new byte[System.Math.Max(0, 15 * _count) + 254];
					}
					this.Lzw.currAccum = 0u;
					this.Lzw.currBits = 0;
					this.Lzw.countDown = _count;
					this.Lzw.freeEnt = 0;
					this.Lzw.inPos = 0;
					// Nine-bit start width: EncodeLzw derives clear code 256, end code 257 and
					// first free code 258 from it.
					this.Lzw.initBits = 9;
					EncodeLzw(ref state, this, 0);
					break;
				}
				case 2:
				{
					EncodeLzw(ref state, this, _mode);
					break;
				}
				default:
				{
					this.Lzw.countDown = _count;
					this.Lzw.inData = _data;
					this.Lzw.inPos = 0;
					EncodeLzw(ref state, this, 1);
					break;
				}
			}

			return state.Index;
		}

		/// <summary>
		/// Write a single byte row as it is stored in file.
		/// </summary>
		/// <param name="_buffer">
		/// buffer with pixel data
		/// </param>
		/// <param name="_linenr">
		/// pixel's row
		/// </param>
		/// <param name="_start">
		/// starting pixel in a row
		/// </param>
		/// <param name="_bytes">
		/// number of pixels in the row
		/// </param>
		/// <returns>
		/// number of bytes actually written
		/// </returns>
		protected internal override int writeLine([System.Runtime.InteropServices.In]byte[] _buffer, [System.Runtime.InteropServices.In]int _linenr, [System.Runtime.InteropServices.In]int _start, [System.Runtime.InteropServices.In]int _bytes)
		{
			ByteRecords.ByteRecord line;
			// Count is the pixel count of the row; ApplyHorizontalDifferencing walks that many
			// pixels.
			line.Count = _bytes;
			line.Data = _buffer;
			int count;
			uint position;
			int written = 0;
			int startByte = 0;
			try
			{
				byte[] output;
				// startByte turns the first pixel into a byte offset, used only for uncompressed
				// placement: _start 256 gives 256, 128, 32 or 768 bytes for 8, 4, 1 or 24 bits.
				switch (this.FPixelFormat)
				{
					case Elrevia.Vcl.TPixelFormat.pf8bit:
					{
						startByte = _start;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf4bit:
					{
						startByte = (_start + 1) / 2;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf1bit:
					{
						startByte = (_start + 7) / 8;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf24bit:
					{
						startByte = 3 * _start;
						// Bitmap rows hold blue first, so each pixel is reordered in the caller's
						// buffer to the red-green-blue order TIFF RGB expects. Differencing comes
						// after the swap, so every byte is differenced against the same channel.
						SwapRedBlue(ref line, this);
						if (this.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
						{
							ApplyHorizontalDifferencing(ref line);
						}
						break;
					}
				}

				if (this.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
				{
					// A row whose number is a multiple of tileLength starts a tile, so the LZW
					// stream restarts and the current stream end is recorded as the tile's offset.
					// Later rows continue the stream and add their bytes to the tile's size.
					if (_linenr % this.Lzw.tileLength == 0)
					{
						count = this.CompressLzw(line.Data, this.byteRTileWidth, 0);
						this.Lzw.tileOffsets[this.Lzw.currTile] = (uint)this.fileStream.Position;
						this.Lzw.tileBytes[this.Lzw.currTile] = (uint)count;
					}
					else
					{
						count = this.CompressLzw(line.Data, this.byteRTileWidth, 1);
						this.Lzw.tileBytes[this.Lzw.currTile] += (uint)count;
					}
					output = this.Lzw.outBuff;
					// On a tile's last row, this block's output is written, then mode 2 ends the
					// stream and its final bytes are written. Count is then zeroed so the shared
					// write below adds nothing, and the next tile slot is selected.
					if (this.Lzw.finishTile)
					{
						if (count > 0)
						{
							this.fileStream.Write(this.Lzw.outBuff, count);
						}
						count = this.CompressLzw(null, 0, 2);
						if (count > 0)
						{
							this.fileStream.Write(this.Lzw.outBuff, count);
							this.Lzw.tileBytes[this.Lzw.currTile] += (uint)count;
							count = 0;
							this.Lzw.currTile++;
						}
					}
					// Compressed bytes are appended, so seeking to the current end does not move
					// the stream.
					position = (uint)this.fileStream.Position;
				}
				else
				{
					count = this.byteRTileWidth;
					// Uncompressed rows go straight to their place in the full raster: 24-bit
					// width 1000, row 10 and _start 256 give DataOffset + 768 + 30000.
					position = this.DataOffset + (uint)startByte + (uint)(_linenr * this.byteLineWidth);
					output = line.Data;
				}

				((Elrevia.Vcl.TCLRStreamWrapper)this.fileStream).Seek((long)(ulong)position, Elrevia.Vcl.TSeekOrigin.soBeginning);
				// Zero count, for example when the encoder has only staged bytes, writes nothing.
				if (count > 0)
				{
					written = this.fileStream.Write(output, count);
				}
			}
			catch (System.Exception ex)
			{
				object error = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.LastException = error;
				throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
			}

			return written;
		}

		protected internal override void prepareCapabilities()
		{
			base.prepareCapabilities();
			// Registers eight subformats: codes 0 to 3 for uncompressed 24, 8, 4 and 1-bit images,
			// and 100 to 103 for the same formats with LZW.
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, false, 0, TGIS_CompressionType.gisCompressionTypeNone));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf8bit, false, 1, TGIS_CompressionType.gisCompressionTypeNone));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf4bit, false, 2, TGIS_CompressionType.gisCompressionTypeNone));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf1bit, false, 3, TGIS_CompressionType.gisCompressionTypeNone));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, false, 100, TGIS_CompressionType.gisCompressionTypeLZW));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf8bit, false, 101, TGIS_CompressionType.gisCompressionTypeLZW));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf4bit, false, 102, TGIS_CompressionType.gisCompressionTypeLZW));
			this.Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf1bit, false, 103, TGIS_CompressionType.gisCompressionTypeLZW));
		}

		public override void Dispose()
		{
			// The Disposed_ check makes a second call do nothing.
			if (!this.Disposed_)
			{
				Buffers.IndexBuffer tags;
				tags.Indices = new int[26];
				tags.Code = 0;
				int tag;
				double value;
				double pixelWidth, pixelHeight;
				TGIS_FileTIFF_TagGeo geoKey;
				object lzwObject;
				try
				{
					// Only here are the values of the shared Tags table filled in. Entries 0 to 11
					// always go into the directory, and others are appended with AddTag, up to 26
					// indices.
					if (this.HasTags)
					{
						for (int index = 0; index < 12; index++)
						{
							tags.Indices[index] = index;
						}
						tags.Code = 12;
						// TIFF tag numbers: 256 ImageWidth, 257 ImageLength, 258 BitsPerSample,
						// 262 PhotometricInterpretation, 277 SamplesPerPixel.
						tag = FindTag(256);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Width;
						tag = FindTag(257);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Height;
						// The palette formats use photometric 3 and write the ColorMap now, at the
						// stream end. 1-bit uses 1, where black is zero, and 24-bit uses 2 (RGB)
						// with three samples, whose bit sizes are referenced through
						// BitsPerSampleOffset.
						switch (this.FPixelFormat)
						{
							case Elrevia.Vcl.TPixelFormat.pf8bit:
							{
								tag = FindTag(258);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = 1u;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 8u;
								tag = FindTag(262);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 3u;
								tag = FindTag(277);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
								WritePalette(this, 256);
								break;
							}
							case Elrevia.Vcl.TPixelFormat.pf4bit:
							{
								tag = FindTag(258);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = 1u;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 4u;
								tag = FindTag(262);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 3u;
								tag = FindTag(277);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
								WritePalette(this, 16);
								break;
							}
							case Elrevia.Vcl.TPixelFormat.pf1bit:
							{
								tag = FindTag(258);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = 1u;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
								tag = FindTag(262);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
								tag = FindTag(277);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
								break;
							}
							case Elrevia.Vcl.TPixelFormat.pf24bit:
							{
								tag = FindTag(258);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = 3u;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.BitsPerSampleOffset;
								tag = FindTag(262);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 2u;
								tag = FindTag(277);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 3u;
								break;
							}
						}

						// Compression 5 is TIFF LZW; 24-bit rows were horizontally differenced by
						// writeLine, so the Predictor tag (317) joins the directory.
						if (this.Compression != TGIS_CompressionType.gisCompressionTypeNone)
						{
							tag = FindTag(259);
							LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 5u;
							if (this.FPixelFormat == Elrevia.Vcl.TPixelFormat.pf24bit)
							{
								AddTag(ref tags, FindTag(317));
							}
							// With more than one tile: TileWidth and TileLength (322, 323), plus
							// TileOffsets and TileByteCounts (324, 325). The last two are arrays
							// written here at the stream end, and their entries point to them.
							if (this.IsTiled && this.Lzw.numberOfTiles > 1)
							{
								tag = FindTag(322);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Lzw.tileWidth;
								tag = FindTag(323);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Lzw.tileLength;
								tag = FindTag(324);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.fileStream.Position;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = (uint)this.Lzw.numberOfTiles;
								uint[] offsets = this.Lzw.tileOffsets;
								int offsetCount = offsets != null ? offsets.Length : 0;
								for (int index = 0; index < offsetCount; index++)
								{
									this.fileStream.Write(this.Lzw.tileOffsets[index], 4);
								}
								tag = FindTag(325);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.fileStream.Position;
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = (uint)this.Lzw.numberOfTiles;
								uint[] sizes = this.Lzw.tileBytes;
								int sizeCount = sizes != null ? sizes.Length : 0;
								for (int index = 0; index < sizeCount; index++)
								{
									this.fileStream.Write(this.Lzw.tileBytes[index], 4);
								}
							}
							else
							{
								// A single LZW tile is described as one strip: RowsPerStrip (278)
								// is the full height, StripByteCounts (279) the compressed size
								// and StripOffsets (273) DataOffset.
								tag = FindTag(278);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Height;
								tag = FindTag(279);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.Lzw.tileBytes[0];
								tag = FindTag(273);
								AddTag(ref tags, tag);
								LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.DataOffset;
							}
						}
						else
						{
							// Uncompressed images use compression 1 and one strip for the whole
							// raster: 101 by 50 pixels at 24 bits gives 303*50 = 15150 bytes from
							// DataOffset.
							tag = FindTag(259);
							LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = 1u;
							tag = FindTag(278);
							AddTag(ref tags, tag);
							LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.Height;
							tag = FindTag(279);
							AddTag(ref tags, tag);
							LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)(this.byteLineWidth * this.Height);
							tag = FindTag(273);
							AddTag(ref tags, tag);
							LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.DataOffset;
						}

						// XResolution (282), YResolution (283) and Software (305) point at the
						// values the constructor wrote.
						tag = FindTag(282);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.XResolutionOffset;
						tag = FindTag(283);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.YResolutionOffset;
						tag = FindTag(305);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = this.SoftwareOffset;
						if (this.HasPalette)
						{
							AddTag(ref tags, FindTag(320));
						}

						// GeoKeyDirectory (34735) points at the four-value record 1, 1, 2, 0
						// written here through WriteFTG.
						tag = FindTag(34735);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.fileStream.Position;
						AddTag(ref tags, tag);
						geoKey.KeyID = 1;
						geoKey.TIFFTagLocation = 1;
						geoKey.Count = 2;
						geoKey.Value_Offset = 0;
						LorlaRel.NDK.Units.GisFileTIFF.WriteFTG(this.fileStream, ref geoKey);
						// ModelTiepoint (33922) ties raster point (0, 0, 0) to model point (XMin,
						// YMax, 0), the upper-left corner.
						tag = FindTag(33922);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.fileStream.Position;
						AddTag(ref tags, tag);
						// Map units per pixel on each axis: an extent of 0 to 1000 over 500
						// columns gives 2. Both values are written as ModelPixelScale (33550).
						pixelWidth = (this.Extent.XMax - this.Extent.XMin) / (double)this.Width;
						pixelHeight = (this.Extent.YMax - this.Extent.YMin) / (double)this.Height;
						value = 0.0;
						this.fileStream.Write(value, 8);
						this.fileStream.Write(value, 8);
						this.fileStream.Write(value, 8);
						value = this.Extent.XMin;
						this.fileStream.Write(value, 8);
						value = this.Extent.YMax;
						this.fileStream.Write(value, 8);
						value = 0.0;
						this.fileStream.Write(value, 8);
						tag = FindTag(33550);
						LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)this.fileStream.Position;
						AddTag(ref tags, tag);
						this.fileStream.Write(pixelWidth, 8);
						this.fileStream.Write(pixelHeight, 8);
						// TIFF requires directory entries in ascending tag order, and AddTag
						// appends out of order, so sorting must come before WriteDirectory.
						SortTags(ref tags);
						WriteDirectory(ref tags, this);
						// A zero next-directory offset ends the chain; then header bytes 4 to 7
						// are set to IfdOffset.
						int nextIfd = 0;
						this.fileStream.Write(nextIfd, 4);
						((Elrevia.Vcl.TCLRStreamWrapper)this.fileStream).Seek(4L, Elrevia.Vcl.TSeekOrigin.soBeginning);
						this.fileStream.Write(this.IfdOffset, 4);
					}
				}
				finally
				{
					// Runs even when writing the directory throws, releasing the stream, bitmaps
					// and LZW buffers before the base cleanup.
					this.fileStream.Free();
					this.TileBitmap.Free();
					this.TileBitmap = null;
					this.ScratchBuffer = null;
					if (this.Lzw != null)
					{
						this.Lzw.tileOffsets = null;
						this.Lzw.tileBytes = null;
						this.Lzw.outBuff = null;
						lzwObject = this.Lzw;
						Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref lzwObject);
						this.Lzw = lzwObject as TGIS_FileTIFFLZWCompRecord;
					}
					if (this.HasPalette)
					{
						this.Palette = null;
					}
					base.Dispose();
				}
				this.Disposed_ = true;
			}
		}

		/// <summary>
		/// Write bitmap as a part of TIFF file. Note: "_x" and "_y" are in
		/// bitmap coordinates.
		/// </summary>
		/// <param name="_x">
		/// x coordinate of the destination bitmap
		/// </param>
		/// <param name="_y">
		/// y coordinate of the destination bitmap
		/// </param>
		/// <param name="_bmp">
		/// bitmap to write
		/// </param>
		public override void Write([System.Runtime.InteropServices.In]int _x, [System.Runtime.InteropServices.In]int _y, [System.Runtime.InteropServices.In]Elrevia.Vcl.TBitmap _bmp)
		{
			ByteBuffers.ByteBufferRecord row = default(ByteBuffers.ByteBufferRecord);
			// row.Left holds the tile's first column and row.Offset its width in pixels, which may
			// be clipped below.
			row.Left = _x;
			if (this.TileBitmap == null)
			{
				this.TileBitmap = new Elrevia.Vcl.TBitmap();
				this.TileBitmap.Canvas.Lock();
				try
				{
					this.TileBitmap.Width = _bmp.Width;
					this.TileBitmap.Height = _bmp.Height;
					this.TileBitmap.PixelFormat = this.FPixelFormat;
				}
				finally
				{
					this.TileBitmap.Canvas.Unlock();
				}
			}

			// Drawing into TileBitmap converts the incoming bitmap to the file's pixel format at
			// the first tile's size.
			this.TileBitmap.Canvas.Lock();
			try
			{
				this.TileBitmap.Canvas.Draw(0, 0, _bmp);
			}
			finally
			{
				this.TileBitmap.Canvas.Unlock();
			}

			int rows = this.TileBitmap.Height;
			row.Offset = this.TileBitmap.Width;
			// Once a work bitmap exists, tiles are only collected; WriteToWorkBitmap writes the
			// image when the last column arrives.
			if (this.workBmp != null)
			{
				WriteToWorkBitmap(this, ref row);
				return;
			}

			// Zero byteTileWidth marks the first call, so the per-image setup of row width,
			// palette and LZW tables happens once.
			if (this.byteTileWidth == 0)
			{
				switch (this.TileBitmap.PixelFormat)
				{
					case Elrevia.Vcl.TPixelFormat.pf8bit:
					{
						this.byteTileWidth = this.TileBitmap.Width;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf4bit:
					{
						this.byteTileWidth = (this.TileBitmap.Width + 1) / 2;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf1bit:
					{
						this.byteTileWidth = (this.TileBitmap.Width + 7) / 8;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf24bit:
					{
						this.byteTileWidth = 3 * this.TileBitmap.Width;
						break;
					}
					default:
					{
						throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPIXELFORMAT, "", 0);
					}
				}

				if (this.FPixelFormat == Elrevia.Vcl.TPixelFormat.pf8bit)
				{
					if (!this.HasPalette)
					{
						System.Array.Resize(ref this.Palette, 256);
						GdiInterop.GdiNative.GetPaletteEntries(this.TileBitmap.Palette, 0u, 256u, this.Palette);
						this.HasPalette = true;
					}
				}
				else if (this.FPixelFormat == Elrevia.Vcl.TPixelFormat.pf4bit && !this.HasPalette)
				{
					System.Array.Resize(ref this.Palette, 16);
					GdiInterop.GdiNative.GetPaletteEntries(this.TileBitmap.Palette, 0u, 16u, this.Palette);
					this.HasPalette = true;
				}

				if (this.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
				{
					// The tile grid uses rounded-up division: a 1000 by 600 image with 256 by 256
					// tiles gives 3 rows, 4 columns and 12 tiles.
					this.Lzw = new TGIS_FileTIFFLZWCompRecord();
					this.Lzw.currTile = 0;
					this.Lzw.outBuff = null;
					this.ScratchBuffer = null;
					this.IsTiled = true;
					this.Lzw.tileWidth = this.TileBitmap.Width;
					this.Lzw.tileLength = this.TileBitmap.Height;
					this.Lzw.tileRows = (this.Height + this.TileBitmap.Height - 1) / this.TileBitmap.Height;
					this.Lzw.tileColumns = (this.Width + this.TileBitmap.Width - 1) / this.TileBitmap.Width;
					// With one tile row but several columns, tiles are gathered into a full-width
					// work bitmap and later compressed as one strip (numberOfTiles 1). Its width
					// is rounded up to a multiple of 4: 1001 becomes 1004.
					if (this.Lzw.tileRows == 1 && this.Lzw.tileColumns > 1)
					{
						this.workBmp = new Elrevia.Vcl.TBitmap();
						this.workBmp.Canvas.Lock();
						try
						{
							this.workBmp.PixelFormat = this.TileBitmap.PixelFormat;
							this.workBmp.Width = (this.Width + 3) / 4 << 2;
							this.workBmp.Height = this.Height;
						}
						finally
						{
							this.workBmp.Canvas.Unlock();
						}
						this.workIdx = 0;
						this.Lzw.numberOfTiles = 1;
						this.ResizeTileTables();
						WriteToWorkBitmap(this, ref row);
						return;
					}

					this.Lzw.numberOfTiles = this.Lzw.tileRows * this.Lzw.tileColumns;
					this.ResizeTileTables();
				}
			}

			// Edge tiles are clipped when uncompressed, or in LZW with one tile row or column:
			// width 1000 and a 256-pixel tile at x 768 keep 232 pixels. In a grid of several rows
			// and columns, every tile keeps its full size, as TIFF tiles require.
			if (this.Compression == TGIS_CompressionType.gisCompressionTypeNone || this.Lzw != null && (this.Lzw.tileRows == 1 || this.Lzw.tileColumns == 1))
			{
				if (row.Offset + row.Left > this.FWidth)
				{
					row.Offset = this.FWidth - row.Left;
				}
				if (rows + _y > this.FHeight)
				{
					rows = this.FHeight - _y;
				}
			}

			// byteRTileWidth is the byte count written per row of this tile: 232 pixels at 4 bits
			// gives 116.
			switch (this.TileBitmap.PixelFormat)
			{
				case Elrevia.Vcl.TPixelFormat.pf8bit:
				{
					this.byteRTileWidth = row.Offset;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf4bit:
				{
					this.byteRTileWidth = (row.Offset + 1) / 2;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf1bit:
				{
					this.byteRTileWidth = (row.Offset + 7) / 8;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf24bit:
				{
					this.byteRTileWidth = 3 * row.Offset;
					break;
				}
				default:
				{
					throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPIXELFORMAT, "", 0);
				}
			}

			if (this.Lzw != null)
			{
				this.Lzw.finishTile = false;
			}

			for (int line = 0; line < rows; line++)
			{
				// Each row is copied into a fresh array because writeLine changes 24-bit rows in
				// place. finishTile is set on the last row so writeLine ends that tile's LZW
				// stream.
				row.Handle = this.TileBitmap[line];
				// One row of pixel bytes in the current pixel format.
				row.Data = new byte[System.Math.Max(0, this.byteRTileWidth)];
				System.Runtime.InteropServices.Marshal.Copy(row.Handle, row.Data, 0, row.Data.Length);
				if (line == rows - 1 && this.Lzw != null)
				{
					this.Lzw.finishTile = true;
				}
				this.writeLine(row.Data, _y + line, row.Left, row.Offset);
				row.Data = null;
			}
		}

		private void ResizeTileTables()
		{
			// One offset and one size slot per tile; Array.Resize keeps any values already stored.
			int tileCount = System.Math.Max(0, this.Lzw.numberOfTiles);
			uint[] offsets = this.Lzw.tileOffsets;
			System.Array.Resize(ref offsets, tileCount);
			this.Lzw.tileOffsets = offsets;
			uint[] sizes = this.Lzw.tileBytes;
			System.Array.Resize(ref sizes, tileCount);
			this.Lzw.tileBytes = sizes;
		}

		private static int NextInputByte([System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff)
		{
			TGIS_FileTIFFLZWCompRecord lzw = _tiff.Lzw;
			int result;
			// Returns -1 once the block's countDown is used up, which ends EncodeLzw's loop.
			if (lzw.countDown == 0)
			{
				result = -1;
			}
			else
			{
				lzw.countDown--;
				result = lzw.inData[lzw.inPos];
				lzw.inPos++;
			}

			return result;
		}

		private static void ClearHashTable([System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, int _size)
		{
			// -1 marks an empty slot, which a key built from a byte and a code can never equal.
			for (int index = 0; index < _size; index++)
			{
				_tiff.Lzw.hTab[index] = -1;
			}
		}

		private static void FlushAccumulator([System.Runtime.InteropServices.In]ref IdRecords.IdRecord _state, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff)
		{
			TGIS_FileTIFFLZWCompRecord lzw = _tiff.Lzw;
			// Moves staged bytes into outBuff at _state.Index, the running count that CompressLzw
			// returns.
			if (lzw.aCount > 0)
			{
				for (int index = 0; index < lzw.aCount; index++)
				{
					lzw.outBuff[_state.Index] = lzw.accum[index];
					_state.Index = _state.Index + 1;
				}
				lzw.aCount = 0;
			}
		}

		private static void AppendByte([System.Runtime.InteropServices.In]ref IdRecords.IdRecord _state, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, int _value)
		{
			TGIS_FileTIFFLZWCompRecord lzw = _tiff.Lzw;
			lzw.accum[lzw.aCount] = (byte)_value;
			lzw.aCount++;
			// Bytes are staged and flushed in blocks of 254; the rest waits for the next flush,
			// possibly in a later call.
			if (lzw.aCount >= 254)
			{
				FlushAccumulator(ref _state, _tiff);
			}
		}

		private static void OutputCode([System.Runtime.InteropServices.In]ref IdRecords.IdRecord _state, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, int _code)
		{
			TGIS_FileTIFFLZWCompRecord lzw = _tiff.Lzw;
			// Codes are packed from the most significant bit. The mask keeps only the currBits
			// pending bits at the top: currBits 3 gives 0xE0000000, and currBits 0 gives 0, which
			// clears the accumulator.
			lzw.currAccum &= (1u << lzw.currBits) - 1u << 32 - lzw.currBits;
			if (lzw.currBits > 0)
			{
				// The code goes right below the pending bits: nBits 9 and currBits 3 shift it by
				// 20. The 12 bits then give one output byte and leave 4 pending.
				lzw.currAccum |= (uint)(_code << 32 - lzw.nBits - lzw.currBits);
			}
			else
			{
				lzw.currAccum = (uint)(_code << 32 - lzw.nBits);
			}

			lzw.currBits += lzw.nBits;
			while (lzw.currBits >= 8)
			{
				AppendByte(ref _state, _tiff, (int)((lzw.currAccum & 4278190080u) >> 24));
				lzw.currAccum <<= 8;
				lzw.currBits -= 8;
			}

			// The width grows once freeEnt reaches maxCode: at 9 bits, freeEnt 511 switches to 10
			// bits with maxCode 1023, and 12 bits is the limit (4095). After a clear code,
			// clearFlag restores the start width instead.
			if (lzw.freeEnt > lzw.maxCode - 1 || lzw.clearFlag != 0)
			{
				if (lzw.clearFlag != 0)
				{
					lzw.nBits = lzw.gInitBits;
					lzw.maxCode = (1 << lzw.nBits) - 1;
					lzw.clearFlag = 0;
				}
				else
				{
					lzw.nBits++;
					if (lzw.nBits == 12)
					{
						lzw.maxCode = 4095;
					}
					else
					{
						lzw.maxCode = (1 << lzw.nBits) - 1;
					}
				}
			}

			// The end code pushes out the last partial byte with zero fill and flushes everything
			// staged, so the stream ends on a byte boundary.
			if (_code == lzw.eofCode)
			{
				while (lzw.currBits > 0)
				{
					AppendByte(ref _state, _tiff, (int)((lzw.currAccum & 4278190080u) >> 24));
					lzw.currAccum <<= 8;
					lzw.currBits -= 8;
				}
				FlushAccumulator(ref _state, _tiff);
			}
		}

		private static void ClearBlock([System.Runtime.InteropServices.In]ref IdRecords.IdRecord _state, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff)
		{
			// Empties the table, restarts free codes at clear code plus 2 (258), and emits the
			// clear code at the current width; clearFlag makes OutputCode drop to the start width
			// right after.
			ClearHashTable(_tiff, 119001);
			_tiff.Lzw.freeEnt = _tiff.Lzw.clearCode + 2;
			_tiff.Lzw.clearFlag = 1;
			OutputCode(ref _state, _tiff, _tiff.Lzw.clearCode);
		}

		private static void EncodeLzw([System.Runtime.InteropServices.In]ref IdRecords.IdRecord _state, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, int _mode)
		{
			TGIS_FileTIFFLZWCompRecord lzw = _tiff.Lzw;
			// Mode 0 sets up the codes from initBits, reads the first byte as the current prefix
			// ent and emits a clear code.
			if (_mode == 0)
			{
				lzw.gInitBits = lzw.initBits;
				lzw.clearFlag = 0;
				lzw.nBits = lzw.initBits;
				lzw.maxCode = (1 << lzw.nBits) - 1;
				lzw.clearCode = 1 << lzw.initBits - 1;
				lzw.eofCode = lzw.clearCode + 1;
				lzw.freeEnt = lzw.clearCode + 2;
				lzw.aCount = 0;
				lzw.ent = NextInputByte(_tiff);
				lzw.hShift = 0;
				// 119001 is already at least 65536, so the loop does not run and hShift becomes 8.
				// The index (c << 8) ^ ent then stays below 65536, inside the 119001-slot table.
				lzw.fCode = 119001;
				while (lzw.fCode < 65536)
				{
					lzw.hShift++;
					lzw.fCode <<= 1;
				}

				lzw.hShift = 8 - lzw.hShift;
				lzw.hSizeReg = 119001;
				ClearHashTable(_tiff, lzw.hSizeReg);
				OutputCode(ref _state, _tiff, lzw.clearCode);
			}

			if (_mode == 0 || _mode == 1)
			{
				while (true)
				{
					lzw.c = NextInputByte(_tiff);
					if (lzw.c == -1)
					{
						break;
					}
					// fCode is the key for the pair of prefix ent and next byte c; a hit means the
					// string is already known, and its code becomes the new prefix.
					lzw.fCode = (lzw.c << 12) + lzw.ent;
					lzw.i = lzw.c << lzw.hShift ^ lzw.ent;
					if (lzw.hTab[lzw.i] == lzw.fCode)
					{
						lzw.ent = lzw.codeTab[lzw.i];
						continue;
					}
					// On a collision the search steps back by disp = hSize - i, or 1 at slot 0,
					// wrapping around, until it finds the key or a free slot.
					if (lzw.hTab[lzw.i] >= 0)
					{
						lzw.disp = lzw.hSizeReg - lzw.i;
						if (lzw.i == 0)
						{
							lzw.disp = 1;
						}
						do
						{
							lzw.i -= lzw.disp;
							if (lzw.i < 0)
							{
								lzw.i += lzw.hSizeReg;
							}
						}
						while (lzw.hTab[lzw.i] != lzw.fCode && lzw.hTab[lzw.i] > 0);
						if (lzw.hTab[lzw.i] == lzw.fCode)
						{
							lzw.ent = lzw.codeTab[lzw.i];
							continue;
						}
					}
					// With no match, the prefix is emitted and a new string starts at c. The pair
					// gets the next free code in slot i, unless freeEnt has reached 4094, in which
					// case the table is cleared instead.
					OutputCode(ref _state, _tiff, lzw.ent);
					lzw.ent = lzw.c;
					if (lzw.freeEnt < 4094)
					{
						lzw.codeTab[lzw.i] = (ushort)lzw.freeEnt;
						lzw.freeEnt++;
						lzw.hTab[lzw.i] = lzw.fCode;
					}
					else
					{
						ClearBlock(ref _state, _tiff);
					}
				}
			}
			else if (_mode == 2)
			{
				// Mode 2 emits the prefix carried over from the last block, then the end code.
				OutputCode(ref _state, _tiff, lzw.ent);
				OutputCode(ref _state, _tiff, lzw.eofCode);
			}
		}

		private static void SwapRedBlue([System.Runtime.InteropServices.In]ref ByteRecords.ByteRecord _line, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff)
		{
			// Exchanges bytes 0 and 2 of each 3-byte pixel; the pixel count comes from
			// byteRTileWidth.
			int pixels = _tiff.byteRTileWidth / 3;
			int pos = 0;
			for (int pixel = 0; pixel < pixels; pixel++)
			{
				byte swap = _line.Data[pos];
				_line.Data[pos] = _line.Data[pos + 2];
				_line.Data[pos + 2] = swap;
				pos += 3;
			}
		}

		private static void ApplyHorizontalDifferencing([System.Runtime.InteropServices.In]ref ByteRecords.ByteRecord _line)
		{
			int pos = 3 * (_line.Count - 1);
			// Runs from the last pixel down to the second, so each subtraction uses the unchanged
			// left neighbour; pixel 0 stays as it is. Bytes wrap modulo 256: reds 10, 13 become
			// 10, 3, and reds 13, 10 become 13, 253.
			for (int pixel = _line.Count - 1; pixel >= 1; pixel--)
			{
				byte red = _line.Data[pos - 3];
				byte green = _line.Data[pos - 2];
				byte blue = _line.Data[pos - 1];
				_line.Data[pos] = (byte)(_line.Data[pos] - red);
				_line.Data[pos + 1] = (byte)(_line.Data[pos + 1] - green);
				_line.Data[pos + 2] = (byte)(_line.Data[pos + 2] - blue);
				pos -= 3;
			}
		}

		private static int FindTag([System.Runtime.InteropServices.In]ushort _tag)
		{
			int result = -1;
			// Searches only the first 24 entries of the shared Tags table and returns -1 when the
			// number is absent.
			for (int index = 0; index < 24; index++)
			{
				if (LorlaRel.NDK.Units.GisFileTIFF.Tags[index].Tag == _tag)
				{
					result = index;
					break;
				}
			}
			return result;
		}

		private static void AddTag(ref Buffers.IndexBuffer _tags, int _index)
		{
			// Code is the count of indices in use, so the index is appended after the existing
			// ones.
			_tags.Indices[_tags.Code] = _index;
			_tags.Code = (ushort)(_tags.Code + 1);
		}

		private static void SortTags([System.Runtime.InteropServices.In]ref Buffers.IndexBuffer _tags)
		{
			bool sorted;
			// Swaps neighbouring indices by tag number until a full pass makes no swap.
			do
			{
				sorted = true;
				for (int index = 0; index < _tags.Code - 1; index++)
				{
					if ((uint)LorlaRel.NDK.Units.GisFileTIFF.Tags[_tags.Indices[index]].Tag > (uint)LorlaRel.NDK.Units.GisFileTIFF.Tags[_tags.Indices[index + 1]].Tag)
					{
						int swap = _tags.Indices[index];
						_tags.Indices[index] = _tags.Indices[index + 1];
						_tags.Indices[index + 1] = swap;
						sorted = false;
					}
				}
			}
			while (!sorted);
		}

		private static void WriteDirectory([System.Runtime.InteropServices.In]ref Buffers.IndexBuffer _tags, [System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff)
		{
			// Records the directory start for the header patch, then writes a 16-bit entry count
			// followed by each entry in sorted order.
			_tiff.IfdOffset = (uint)_tiff.fileStream.Position;
			_tiff.fileStream.Write((ushort)_tags.Code, 2);
			for (int index = 0; index < _tags.Code; index++)
			{
				LorlaRel.NDK.Units.GisFileTIFF.WriteFT(_tiff.fileStream, ref LorlaRel.NDK.Units.GisFileTIFF.Tags[_tags.Indices[index]]);
			}
		}

		private static void WritePalette([System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, [System.Runtime.InteropServices.In]int _count)
		{
			ushort[] reds = new ushort[257];
			ushort[] greens = new ushort[257];
			ushort[] blues = new ushort[257];
			// Colour bytes are scaled to TIFF's 16-bit ColorMap range by shifting: 255 becomes
			// 65280.
			for (int index = 0; index < _count; index++)
			{
				reds[index] = (ushort)(_tiff.Palette[index].peRed << 8);
				greens[index] = (ushort)(_tiff.Palette[index].peGreen << 8);
				blues[index] = (ushort)(_tiff.Palette[index].peBlue << 8);
			}

			int tag = FindTag(320);
			// The ColorMap holds all reds, then all greens, then all blues, so its count is 3 *
			// _count, which is 768 for 256 colours.
			LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Count = (uint)(3 * _count);
			LorlaRel.NDK.Units.GisFileTIFF.Tags[tag].Value = (uint)_tiff.fileStream.Position;
			for (int index = 0; index < _count; index++)
			{
				_tiff.fileStream.Write(reds[index], 2);
			}

			for (int index = 0; index < _count; index++)
			{
				_tiff.fileStream.Write(greens[index], 2);
			}

			for (int index = 0; index < _count; index++)
			{
				_tiff.fileStream.Write(blues[index], 2);
			}
		}

		private static void WriteToWorkBitmap([System.Runtime.InteropServices.In]TGIS_FileTIFF _tiff, [System.Runtime.InteropServices.In]ref ByteBuffers.ByteBufferRecord _row)
		{
			// Clips the last column of tiles to the image width, as Write does for strips.
			if (_row.Offset + _row.Left > _tiff.FWidth)
			{
				_row.Offset = _tiff.FWidth - _row.Left;
			}

			int rowBytes, destStart;
			// destStart is the byte column where this tile lands: with 256-wide 24-bit tiles, the
			// second tile starts at byte 768 of each line. All Height lines are copied because a
			// single tile row covers the whole image.
			switch (_tiff.TileBitmap.PixelFormat)
			{
				case Elrevia.Vcl.TPixelFormat.pf8bit:
				{
					rowBytes = _row.Offset;
					destStart = _tiff.workIdx;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf4bit:
				{
					rowBytes = (_row.Offset + 1) / 2;
					destStart = _tiff.workIdx / 2;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf1bit:
				{
					rowBytes = (_row.Offset + 7) / 8;
					destStart = _tiff.workIdx / 8;
					break;
				}
				case Elrevia.Vcl.TPixelFormat.pf24bit:
				{
					rowBytes = 3 * _row.Offset;
					destStart = 3 * _tiff.workIdx;
					break;
				}
				default:
				{
					rowBytes = 0;
					destStart = 0;
					break;
				}
			}

			for (int line = 0; line < _tiff.Height; line++)
			{
				_row.Handle = _tiff.TileBitmap[line];
				nint dest = _tiff.workBmp[line];
				for (int index = 0; index < rowBytes; index++)
				{
					_row.Flag = System.Runtime.InteropServices.Marshal.ReadByte(_row.Handle, index);
					System.Runtime.InteropServices.Marshal.WriteByte(dest, destStart + index, _row.Flag);
				}
			}

			_tiff.workIdx += _row.Offset;
			// When workIdx reaches Width, every column has arrived, and the whole image is passed
			// to writeLine from row 0 as one strip. finishTile on the last line ends the LZW
			// stream.
			if (_tiff.workIdx == _tiff.Width)
			{
				switch (_tiff.TileBitmap.PixelFormat)
				{
					case Elrevia.Vcl.TPixelFormat.pf8bit:
					{
						_tiff.byteRTileWidth = _tiff.Width;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf4bit:
					{
						_tiff.byteRTileWidth = (_tiff.Width + 1) / 2;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf1bit:
					{
						_tiff.byteRTileWidth = (_tiff.Width + 7) / 8;
						break;
					}
					case Elrevia.Vcl.TPixelFormat.pf24bit:
					{
						_tiff.byteRTileWidth = 3 * _tiff.Width;
						break;
					}
				}

				_tiff.Lzw.finishTile = false;
				for (int line = 0; line < _tiff.Height; line++)
				{
					_row.Handle = _tiff.workBmp[line];
					_row.Data = new byte[System.Math.Max(0, _tiff.byteRTileWidth)];
					System.Runtime.InteropServices.Marshal.Copy(_row.Handle, _row.Data, 0, _row.Data.Length);
					if (line == _tiff.Height - 1)
					{
						_tiff.Lzw.finishTile = true;
					}
					_tiff.writeLine(_row.Data, line, 0, _tiff.Width);
					_row.Data = null;
				}
				_tiff.workBmp.Free();
			}
		}

		/// <summary>
		/// Factory that builds TGIS_FileTIFF objects either for writing or empty, with
		/// TGIS_FilePixel's meta class as its parent.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TiffFactory 
			: TGIS_FilePixel.MetaClass
		{
			public static TGIS_FileTIFF.TiffFactory Instance;

			public TiffFactory()
			{
				this.FInstanceTypeHandle = typeof(TGIS_FileTIFF).TypeHandle;
				this.FClassParent = TGIS_FilePixel.MetaClass.Instance;
			}

			static TiffFactory()
			{
				// Creates the shared Instance and runs TGIS_FileTIFF's static constructor, so the
				// shared TIFF tables are ready before the factory creates anything.
				TGIS_FileTIFF.TiffFactory.Instance = new TGIS_FileTIFF.TiffFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileTIFF).TypeHandle);
			}

			public override object CreateForWrite([System.Runtime.InteropServices.In]string _path, [System.Runtime.InteropServices.In]TGIS_Extent _ext, [System.Runtime.InteropServices.In]int _width, [System.Runtime.InteropServices.In]int _height, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(90)]int _compression, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(0)]int _subformat, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(300)]int _dpi, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.DefaultParameterValueAttribute(TGIS_FilePixel.TOverloadTag.Default)]TGIS_FilePixel.TOverloadTag _mode)
			{
				object result = new TGIS_FileTIFF(_path, _ext, _width, _height, _compression, _subformat, _dpi, _mode);
				return result;
			}

			public override object Create()
			{
				object result = new TGIS_FileTIFF();
				return result;
			}
		}

	}
}
