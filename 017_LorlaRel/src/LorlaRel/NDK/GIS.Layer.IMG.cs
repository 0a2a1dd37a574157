/*
 * Reads a tiled, multi-band raster image and turns requested rows into byte, colour or
 * native-value lines. Each band has a table of blocks (file offset, stored size, compression
 * flag), filled by the static node parsers, which also load map info, band statistics and palette
 * columns. A line request sets FirstBlock and LastBlock. A segment reader then visits each block
 * of that block row, either reading the row straight from the file or decoding the whole block
 * into a cache and copying the row out. setupParams decides which source band feeds each of the
 * three channel buffers, and setLineFuncAddr picks the line reader the base layer calls.
 */
using System;
using System.Runtime.InteropServices ;
using system = System;
using Elrevia.Delphi;
using Elrevia.Vcl;

using LorlaRel.NDK;
namespace LorlaRel.NDK
{
    /// <summary>
    /// Declarations for ERDAS Imagine raster file (IMG).
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerIMG")]
    public partial class TGIS_LayerIMG : TGIS_LayerPixel
    {
        /// <summary>
        /// Pixel columns per block; every column-to-block split divides by it, e.g. pixel column
        /// 300 with a width of 64 lies in block column 4 at offset 44.
        /// </summary>
        internal int BlockWidth ;
        /// <summary>
        /// Pixel rows per block; a line number is split into a block row (line / BlockHeight) and a
        /// row inside the block (line % BlockHeight).
        /// </summary>
        internal int BlockHeight ;
        /// <summary>
        /// Blocks per block row, so the block holding line L and block column C has index
        /// BlocksAcross * (L / BlockHeight) + C.
        /// </summary>
        internal int BlocksAcross ;
        internal int BlockRowCount ;
        /// <summary>
        /// Indexed [band][block]; each entry gives the file Offset, the stored Size and a
        /// CompressionType, where 0 means a row can be read straight from the file. ProcessNode
        /// fills one band's row per state node, at the slot given by the node's version index.
        /// </summary>
        internal TGIS_FileIMG_Edms_VirtualBlockInfo[][] VirtualBlocks ;
        /// <summary>
        /// Per-band statistics; only the maximum is used here, to stretch the values of
        /// three-or-more-band images of 8 or more bits to 0..255.
        /// </summary>
        internal TGIS_FileIMG_Esta_Statistics[] BandStatistics ;
        internal int SpareIndex ;
        internal int SpareOffset ;
        /// <summary>
        /// Bits per grid sample: 8 selects the byte grid reader, and 16 or 32 choose which native
        /// line array getNativeValue and getNativeLine read.
        /// </summary>
        internal int SampleBits ;
        /// <summary>
        /// Bytes per grid sample; 4 selects the int or float line arrays, and it scales the row
        /// offset inside a block (row * BlockWidth * BytesPerSample).
        /// </summary>
        internal double BytesPerSample ;
        /// <summary>
        /// One byte line per channel slot (slot 0 blue, 1 green, 2 red in getImgLineSegment). Each
        /// holds the concatenated rows of all blocks from FirstBlock to LastBlock, so it must be
        /// long enough for that many block rows of bytes.
        /// </summary>
        internal byte[][] ByteLineBuffers ;
        /// <summary>
        /// Native-value lines for grid reads, laid out like ByteLineBuffers: block k of the range
        /// starts at k * BlockWidth. Only the array that matches PixelType and BytesPerSample is
        /// written by getImgGLineSegment.
        /// </summary>
        internal float[] FloatLine ;
        internal int[] IntLine ;
        internal ushort[] UShortLine ;
        internal int[] Int16Line ;
        /// <summary>
        /// For each output channel slot, which ByteLineBuffers row ReadLineBytes copies from; in
        /// grid mode all three point at buffer 0, so one band fills every channel.
        /// </summary>
        internal int[] BandBufferIndex ;
        /// <summary>
        /// For each output channel slot, which file band feeds it; slot 0 follows the blue band
        /// setting, slot 1 green, slot 2 red, and the grid readers use slot 0.
        /// </summary>
        internal int[] BandSourceIndex ;
        /// <summary>
        /// Inclusive range of block indices for the current line request. Every reader sets both
        /// before calling getImgLineSegment or getImgGLineSegment, which take the range from these
        /// fields rather than from parameters.
        /// </summary>
        internal int FirstBlock ;
        internal int LastBlock ;
        /// <summary>
        /// Sample type of the bands; it decides which signed or unsigned, int or float array
        /// receives grid values and how decoded values are narrowed.
        /// </summary>
        internal T_IMGPixelType PixelType ;
        /// <summary>
        /// Georeference read by ProcessNode: projection name, corner centres, pixel size and units.
        /// ApplyGeoReference uses pixelSize and upperLeftCenter.
        /// </summary>
        internal TGIS_FileIMG_Eprj_MapInfo MapInfo ;
        /// <summary>
        /// Decoded byte cache, one block-sized array per band, valid only for block LoadedTileIndex
        /// and only for bands whose BlockLoaded flag is set.
        /// </summary>
        internal byte[][] DecodedBytes ;
        /// <summary>
        /// Decoded 16-bit cache for one block of one band; because this single array is shared by
        /// all bands, DecompressBlockShorts clears the other bands' flags.
        /// </summary>
        internal short[] DecodedShorts ;
        /// <summary>
        /// Per-band flags meaning the cache holds band b of block LoadedTileIndex; resized to the
        /// band count on the first decode.
        /// </summary>
        internal bool[] BlockLoaded ;
        internal int LoadedTileIndex ;
        /// <summary>
        /// Set by ProcessNode when the external-raster node is seen. Block rows are then located by
        /// BandStride, BlockStride and DataBaseOffset instead of the block table offsets, and
        /// setupParams leaves the min/max scan to getGridLine.
        /// </summary>
        internal bool UsesExternalLayout ;
        internal string SourceName ;
        /// <summary>
        /// Byte distance between consecutive blocks of one band in the external layout.
        /// </summary>
        internal long BlockStride ;
        /// <summary>
        /// Byte distance between bands in the external layout; a row starts at band * BandStride +
        /// block * BlockStride + row offset + DataBaseOffset.
        /// </summary>
        internal long BandStride ;
        internal long SpareDataOffset ;
        /// <summary>
        /// Start of pixel data in the external layout, read as 8 bytes at 22 bytes past the
        /// external-raster node's data.
        /// </summary>
        internal long DataBaseOffset ;
        /// <summary>
        /// When true, the next colour column read zeroes the palette before ORing its channel in.
        /// ClearColors resets it, so later columns of the same table add to the earlier channels
        /// rather than wiping them.
        /// </summary>
        internal bool ColorsDirty ;

        /// <summary>
        /// Creates an instance of the layer.
        /// </summary>
        public TGIS_LayerIMG()
          : base( )
        {
            // Three slots, one per output channel, for the band-to-buffer maps that setupParams
            // fills.
            BandBufferIndex = new int[3] ;
            BandSourceIndex = new int[3] ;
            // Adds the persistent flag to whatever subtype bits the base constructor set.
            FSubType = FSubType | TGIS_LayerSubType.gisLayerSubTypePersistent ;
            // Default no-data value, copied into the grid no-value parameter so both start equal.
            FNoDataValue = 32768 ;
            Params.Pixel.GridNoValue = FNoDataValue ;
            // Marks entry 0 of each channel's transparency table as transparent.
            redTransp[0] = true ;
            greenTransp[0] = true ;
            blueTransp[0] = true ;
        } /* TGIS_LayerIMG.Create */

        /// <summary>
        /// Turns the map info into pixel scale and the upper-left corner of the extent. When either
        /// pixel size is zero it returns false and changes nothing. The Y scale is negated because
        /// the extent is anchored at its top edge (YMax). The extent is left as a single point at
        /// the upper-left centre; this method does not widen it.
        /// </summary>
        internal bool ApplyGeoReference()
        {
            bool result ;
            if(
                (MapInfo.pixelSize.X == 0) || (MapInfo.pixelSize.Y == 0)
            )
            {
                result = false ;
            }
            else
            {
                scaleX = MapInfo.pixelSize.X ;
                scaleY = -MapInfo.pixelSize.Y ;
                FExtent.XMin = MapInfo.upperLeftCenter.X ;
                FExtent.YMax = MapInfo.upperLeftCenter.Y ;
                FExtent.XMax = FExtent.XMin ;
                FExtent.YMin = FExtent.YMax ;
                result = true ;
            }
            return result;
        } /* ApplyGeoReference */

        /// <summary>
        /// Decodes one compressed block of one band into DecodedBytes[_layer]. The cache holds one
        /// block index at a time: the first call allocates a block-sized array per band, a request
        /// for another block clears every band's loaded flag, and a repeat request for a loaded
        /// band returns at once. The stored block starts with a 13-byte header: three little-endian
        /// ints (a base value added to every sample, a run count and a data offset) and a bit-count
        /// byte. A run count of -1 means samples are packed without runs.
        /// </summary>
        internal void DecompressBlockBytes(
            [In, DefaultParameterValue(0)] int _layer     ,
            [In, DefaultParameterValue(0)] int _block
        )
        {
            Payloads.BytePayload blk = default( Payloads.BytePayload ) ;
            int blockSize ;
            int i         ;
            int lti       ;
            int ltf       ;
            int minimum   ;
            int runCount  ;
            int dataPos   ;
            int runPos    ;
            int numBits   ;
            int bitPos    ;
            int value     ;
            int pixelPos  ;
            int code      ;
            int runLength ;
            int runsLeft  ;
            int bitInByte ;
            int byteIdx   ;
            int remaining ;
            int lastByte  ;
            int bitsLeft  ;
            int count     ;
            byte mask     ;

            // Decoded samples per block, e.g. 64 x 64 gives 4096; every per-band cache array has
            // this many entries.
            blockSize = BlockHeight * BlockWidth ;

            if( DecodedBytes == null )
            {
                DecodedBytes = new byte[Math.Max( FBandsCount, 0 )][] ;
                for( i = 0 ; i < FBandsCount ; i++ )
                {
                    DecodedBytes[i] = new byte[Math.Max( blockSize, 0 )] ;
                }
                Array.Resize( ref BlockLoaded, Math.Max( FBandsCount, 0 ) ) ;
                LoadedTileIndex = _block ;
                for( i = 0 ; i < FBandsCount ; i++ )
                {
                    BlockLoaded[i] = false ;
                }
            }
            else if( LoadedTileIndex != _block )
            {
                LoadedTileIndex = _block ;
                for( i = 0 ; i < FBandsCount ; i++ )
                {
                    BlockLoaded[i] = false ;
                }
            }
            else if( BlockLoaded[_layer] )
            {
                return ;
            }

            // The compressed block is read whole, Size bytes from its table Offset, so the header
            // and data can be indexed directly in memory.
            lti = VirtualBlocks[_layer][_block].Offset ;
            fileStream.Seek((Int64)lti, TSeekOrigin.soBeginning) ;
            ltf = (int)(VirtualBlocks[_layer][_block].Size) ;
            blk.Data = new byte[Math.Max( ltf, 0 )] ;
            fileStream.Read(ref blk.Data, ltf) ;
            // ReadPayloadInt is little-endian, so header bytes FF FF FF FF give -1, the marker
            // tested below.
            minimum  = ReadPayloadInt( ref blk, 0 ) ;
            runCount = ReadPayloadInt( ref blk, 4 ) ;
            dataPos  = ReadPayloadInt( ref blk, 8 ) ;
            numBits  = blk.Data[12] ;

            // Packed case: samples follow the header back to back from byte 13, and the header's
            // data offset is not used.
            if( runCount == -1 )
            {
                bitPos = 0 ;
                dataPos = 13 ;
                for( pixelPos = 0 ; pixelPos < blockSize ; pixelPos++ )
                {
                    if( numBits == 0 )
                    {
                        value = 0 ;
                    }
                    else if( numBits == 1 )
                    {
                        // Sub-byte samples come from the low bits of each byte first: with 4 bits,
                        // bitPos 0 reads the low nibble of byte 13, bitPos 4 its high nibble, and
                        // bitPos 8 the low nibble of byte 14.
                        value = blk.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 1 ;
                        bitPos++ ;
                    }
                    else if( numBits == 2 )
                    {
                        value = blk.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 3 ;
                        bitPos += 2 ;
                    }
                    else if( numBits == 4 )
                    {
                        value = blk.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 15 ;
                        bitPos += 4 ;
                    }
                    else if( numBits == 8 )
                    {
                        value = blk.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 16 )
                    {
                        // Wide samples are big-endian, unlike the header: bytes 01 02 give 258.
                        value = blk.Data[dataPos] << 8 ;
                        dataPos++ ;
                        value += blk.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 32 )
                    {
                        value = blk.Data[dataPos] << 24 ;
                        dataPos++ ;
                        value += blk.Data[dataPos] << 16 ;
                        dataPos++ ;
                        value += blk.Data[dataPos] << 8 ;
                        dataPos++ ;
                        value += blk.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else
                    {
                        value = 0 ;
                    }
                    // The header base value is added back to every stored value, e.g. stored 3
                    // with base 100 gives 103.
                    value += minimum ;
                    // Each type branch narrows to a byte, so only the low 8 bits of a wide sample
                    // reach the byte cache.
                    if(
                        ( PixelType == T_IMGPixelType.imgU8 ) ||
                        ( PixelType ==
                          T_IMGPixelType.imgU4 ) || ( PixelType == T_IMGPixelType.imgU2 ) || ( PixelType == T_IMGPixelType.imgU1 )
                    )
                    {
                        DecodedBytes[_layer][pixelPos] = (byte)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgU16 )
                    {
                        DecodedBytes[_layer][pixelPos] = (byte)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgS16 )
                    {
                        DecodedBytes[_layer][pixelPos] = (byte)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgF32 )
                    {
                        DecodedBytes[_layer][pixelPos] = (byte)( value ) ;
                    }
                }
            }
            else
            {
                // The run table starts right after the header; the values for the runs start at
                // the header's data offset.
                runPos = 13 ;
                // For 1-bit images each run has one bit value, which is expanded into packed
                // output bits, most significant bit first.
                if( realBitCount == 1 )
                {
                    bitPos = 0 ;
                    pixelPos = 0 ;
                    runsLeft = runCount ;
                    while( runsLeft > 0 )
                    {
                        // The top two bits of a run byte give its form: 0 means the low 6 bits are
                        // the length, 64 means 14 bits across this byte and the next (bytes 41 05
                        // give 1*256+5 = 261), and anything else means the run covers a whole line
                        // of FBitWidth pixels.
                        code = blk.Data[runPos] & 192 ;
                        if( code == 0 )
                        {
                            runLength = blk.Data[runPos] & 63 ;
                            runPos++ ;
                        }
                        else if( code == 64 )
                        {
                            runLength = ( ( blk.Data[runPos] & 63 ) << 8 ) + blk.Data[runPos + 1] ;
                            runPos += 2 ;
                        }
                        else
                        {
                            runLength = FBitWidth ;
                        }
                        if( numBits == 0 )
                        {
                            value = 0 ;
                        }
                        else if( numBits == 1 )
                        {
                            value = blk.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 1 ;
                            bitPos++ ;
                        }
                        else
                        {
                            value = 0 ;
                        }
                        value += minimum ;
                        bitInByte = pixelPos & 7 ;
                        byteIdx = pixelPos >> 3 ;
                        remaining = runLength ;
                        // Index of the last output byte the run touches. Example: a run of 6
                        // starting at pixel 5 gives (6+5+7)/8-1 = 1, so it sets the bits of mask
                        // 4, 2 and 1 in byte 0 and of mask 128, 64 and 32 in byte 1.
                        lastByte = ( runLength + bitInByte + 7 ) / 8 - 1 ;
                        for( i = 0 ; i <= lastByte ; i++ )
                        {
                            // A byte is zeroed only when the run starts on its boundary, so bits
                            // an earlier run wrote into the same byte are kept.
                            if( bitInByte == 0 )
                            {
                                DecodedBytes[_layer][byteIdx + i] = 0 ;
                            }
                            // A zero value writes no bits; its pixels rely on the zeroing above to
                            // read as 0.
                            if( value != 0 )
                            {
                                mask = (byte)( 128 >> bitInByte ) ;
                            }
                            else
                            {
                                mask = 0 ;
                            }
                            bitsLeft = 8 - bitInByte ;
                            while( bitsLeft > 0 )
                            {
                                if( mask != 0 )
                                {
                                    DecodedBytes[_layer][byteIdx + i] |= mask ;
                                    mask >>= 1 ;
                                }
                                remaining-- ;
                                if( remaining == 0 )
                                {
                                    break ;
                                }
                                bitsLeft-- ;
                            }
                            bitInByte = 0 ;
                        }
                        // Decoding stops at the end of the first line of FBitWidth pixels, even if
                        // run entries remain.
                        pixelPos += runLength ;
                        if( pixelPos >= FBitWidth )
                        {
                            break ;
                        }
                        runsLeft-- ;
                    }
                }
                else
                {
                    // Other depths: each run byte is a repeat count and each run uses the next
                    // single data byte plus the base, e.g. counts 3, 2 with data 7, 9 and base 1
                    // give 8, 8, 8, 10, 10.
                    pixelPos = 0 ;
                    runsLeft = runCount ;
                    while( runsLeft > 0 )
                    {
                        count = blk.Data[runPos] ;
                        while( count > 0 )
                        {
                            // Writing stops when the data area is used up or the block is full, so
                            // run entries beyond either limit are ignored.
                            if( dataPos >= ltf )
                            {
                                break ;
                            }
                            DecodedBytes[_layer][pixelPos] = (byte)( blk.Data[dataPos] + minimum ) ;
                            pixelPos++ ;
                            if( pixelPos >= blockSize )
                            {
                                break ;
                            }
                            count-- ;
                        }
                        runPos++ ;
                        dataPos++ ;
                        if( pixelPos >= blockSize )
                        {
                            break ;
                        }
                        runsLeft-- ;
                    }
                }
                BlockLoaded[_layer] = true ;
            }
        } /* DecompressBlockBytes */

        /// <summary>
        /// Decodes one compressed block of one band into the shared DecodedShorts array, using the
        /// same 13-byte header as DecompressBlockBytes. The cache check matches that method, but
        /// because one array serves every band, only the requested band is marked loaded
        /// afterwards. Run lengths here take one to four bytes, and each run's value can be 1 to 16
        /// bits wide.
        /// </summary>
        internal void DecompressBlockShorts(
            [In, DefaultParameterValue(0)] int _layer     ,
            [In, DefaultParameterValue(0)] int _block
        )
        {
            BufferRecords.ByteBuffer buf = default( BufferRecords.ByteBuffer ) ;
            int blockSize ;
            int i         ;
            int lti       ;
            int ltf       ;
            int minimum   ;
            int runCount  ;
            int dataPos   ;
            int runPos    ;
            int numBits   ;
            int bitPos    ;
            int value     ;
            int pixelPos  ;
            int code      ;
            int runLength ;
            int runsLeft  ;
            int count     ;

            blockSize = BlockHeight * BlockWidth ;

            if( DecodedShorts == null )
            {
                DecodedShorts = new short[Math.Max( blockSize, 0 )] ;
                Array.Resize( ref BlockLoaded, Math.Max( FBandsCount, 0 ) ) ;
                LoadedTileIndex = _block ;
                for( i = 0 ; i < FBandsCount ; i++ )
                {
                    BlockLoaded[i] = false ;
                }
            }
            else if( LoadedTileIndex != _block )
            {
                LoadedTileIndex = _block ;
                for( i = 0 ; i < FBandsCount ; i++ )
                {
                    BlockLoaded[i] = false ;
                }
            }
            else if( BlockLoaded[_layer] )
            {
                return ;
            }
            // The one buffer holds one band: no other band of the tile stays loaded.
            for( i = 0 ; i < FBandsCount ; i++ )
            {
                BlockLoaded[i] = false ;
            }

            lti = VirtualBlocks[_layer][_block].Offset ;
            fileStream.Seek((Int64)lti, TSeekOrigin.soBeginning) ;
            ltf = (int)(VirtualBlocks[_layer][_block].Size) ;
            // The read length is rounded up to a multiple of 8 bytes, e.g. 13 becomes 16; a
            // negative result is treated as 0.
            ltf = ( ltf + 7 ) / 8 << 3 ;
            if( ltf < 0 )
            {
                ltf = 0 ;
            }
            // The buffer is at least twice the block's sample count, and never smaller than the
            // rounded read length.
            buf.Data = new byte[Math.Max( Math.Max( 2 * blockSize, ltf ), 0 )] ;
            fileStream.Read(ref buf.Data, ltf) ;
            minimum  = ReadBufferInt( ref buf, 0 ) ;
            runCount = ReadBufferInt( ref buf, 4 ) ;
            dataPos  = ReadBufferInt( ref buf, 8 ) ;
            numBits  = buf.Data[12] ;

            if( runCount == -1 )
            {
                bitPos = 0 ;
                dataPos = 13 ;
                for( pixelPos = 0 ; pixelPos < blockSize ; pixelPos++ )
                {
                    if( numBits == 0 )
                    {
                        value = 0 ;
                    }
                    else if( numBits == 1 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 1 ;
                        bitPos++ ;
                    }
                    else if( numBits == 2 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 3 ;
                        bitPos += 2 ;
                    }
                    else if( numBits == 4 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 15 ;
                        bitPos += 4 ;
                    }
                    else if( numBits == 8 )
                    {
                        value = buf.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 16 )
                    {
                        value = buf.Data[dataPos] << 8 ;
                        dataPos++ ;
                        value += buf.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 32 )
                    {
                        value = buf.Data[dataPos] << 24 ;
                        dataPos++ ;
                        value += buf.Data[dataPos] << 16 ;
                        dataPos++ ;
                        value += buf.Data[dataPos] << 8 ;
                        dataPos++ ;
                        value += buf.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else
                    {
                        value = 0 ;
                    }
                    value += minimum ;
                    if(
                        ( PixelType == T_IMGPixelType.imgU8 ) ||
                        ( PixelType ==
                          T_IMGPixelType.imgU4 ) || ( PixelType == T_IMGPixelType.imgU2 ) || ( PixelType == T_IMGPixelType.imgU1 )
                    )
                    {
                        // The small unsigned types keep only their low 8 bits; the other types
                        // keep 16 bits.
                        DecodedShorts[pixelPos] = (byte)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgU16 )
                    {
                        DecodedShorts[pixelPos] = (short)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgS16 )
                    {
                        DecodedShorts[pixelPos] = (short)( value ) ;
                    }
                    else if( PixelType == T_IMGPixelType.imgF32 )
                    {
                        DecodedShorts[pixelPos] = (short)( value ) ;
                    }
                }
            }
            else
            {
                pixelPos = 0 ;
                runPos = 13 ;
                bitPos = 0 ;
                runsLeft = runCount ;
                while( runsLeft > 0 )
                {
                    runLength = 0 ;
                    // The top two bits of the first run byte give how many bytes hold the length:
                    // code 0 means one byte (6 bits), 64 two, 128 three and 192 four. Each further
                    // byte is appended big-endian, so 41 02 gives 1*256+2 = 258.
                    code = buf.Data[runPos] & 192 ;
                    if( code == 0 )
                    {
                        runLength = buf.Data[runPos] & 63 ;
                        runPos++ ;
                    }
                    else if( code == 64 )
                    {
                        runLength = buf.Data[runPos] & 63 ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                    }
                    else if( code == 128 )
                    {
                        runLength = buf.Data[runPos] & 63 ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                    }
                    else if( code == 192 )
                    {
                        runLength = buf.Data[runPos] & 63 ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                        runLength = 256 * runLength + buf.Data[runPos] ;
                        runPos++ ;
                    }
                    // One value per run is read from the data area in the same layouts as the
                    // packed path: 16-bit big-endian, 8-bit whole bytes, or 4-, 2- and 1-bit
                    // fields taken from the low bits up.
                    if( numBits == 16 )
                    {
                        value = 256 * buf.Data[dataPos] ;
                        dataPos++ ;
                        value += buf.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 8 )
                    {
                        value = buf.Data[dataPos] ;
                        dataPos++ ;
                    }
                    else if( numBits == 4 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 15 ;
                        bitPos += 4 ;
                    }
                    else if( numBits == 2 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 3 ;
                        bitPos += 2 ;
                    }
                    else if( numBits == 1 )
                    {
                        value = buf.Data[dataPos + ( bitPos >> 3 )] >> ( bitPos & 7 ) & 1 ;
                        bitPos++ ;
                    }
                    else
                    {
                        value = 0 ;
                    }
                    value += minimum ;
                    // A run longer than the space left is cut to fit: with 4096 samples, pixel
                    // 4000 and a run of 200, only 96 are written. A run that starts at or after
                    // the end stops decoding.
                    if( runLength + pixelPos > blockSize )
                    {
                        runLength = blockSize - pixelPos ;
                        if( runLength <= 0 )
                        {
                            break ;
                        }
                    }
                    count = runLength ;
                    while( count > 0 )
                    {
                        DecodedShorts[pixelPos] = (short)value ;
                        pixelPos++ ;
                        count-- ;
                    }
                    // Decoding also stops when the value pointer reaches the number of bytes read
                    // from the file.
                    if( dataPos >= ltf || pixelPos >= blockSize )
                    {
                        break ;
                    }
                    runsLeft-- ;
                }
                BlockLoaded[_layer] = true ;
            }
        } /* DecompressBlockShorts */

        /// <summary>
        /// Maps each byte of one block row in buffer _bufidx, starting at byte _column, through the
        /// ReverseBits lookup table. The row length in bytes depends on depth: (BlockWidth+7)/8 for
        /// 1-bit, (BlockWidth+1)/2 for 4-bit, BlockWidth otherwise, e.g. a width of 10 at 1 bit
        /// gives 2 bytes. getImgLineSegment calls it for uncompressed 1-bit rows, right after the
        /// raw read.
        /// </summary>
        internal void ApplyPackedPalette(
            [In, DefaultParameterValue(0)] int _bufidx ,
            [In, DefaultParameterValue(0)] int _column
        )
        {
            int i1           ;
            int i2, i10 ;
            int i1w ;
            switch( realBitCount )
            {
                case 4 :
                {
                    i2 = ( BlockWidth + 1 ) / 2 ;
                    break;
                }
                case 1 :
                {
                    i2 = ( BlockWidth + 7 ) / 8 ;
                    break;
                }
                default:
                {
                    if( realBitCount == 24 )
                    {
                        i2 = BlockWidth ;
                    }
                    else
                    {
                        i2 = BlockWidth ;
                    }
                    break;
                }
            }
            i1 = 0 ;
            i1w = i2 - 1 ;
            i10 = i1 ;
            if( i1w >= i10 )
            {
                i1w++ ;
                while( i1 != i1w )
                {
                    ByteLineBuffers[_bufidx][_column + i1] = BitReverseTables.BitReverseTable.ReverseBits[ByteLineBuffers[_bufidx][_column + i1]] ;
                    i1++ ;
                }
            }
        } /* ApplyPackedPalette */

        /// <summary>
        /// Same walk over one block row as ApplyPackedPalette, but through the NibbleSwapLookup
        /// table; getImgLineSegment calls it for uncompressed 4-bit rows right after the raw read.
        /// </summary>
        internal void ApplyPackedLut(
            [In, DefaultParameterValue(0)] int _bufidx ,
            [In, DefaultParameterValue(0)] int _column
        )
        {
            int i1           ;
            int i2 ;
            int i12, i11 ;
            switch( realBitCount )
            {
                case 4 :
                {
                    i2 = ( BlockWidth + 1 ) / 2 ;
                    break;
                }
                case 1 :
                {
                    i2 = ( BlockWidth + 7 ) / 8 ;
                    break;
                }
                default:
                {
                    if( realBitCount == 24 )
                    {
                        i2 = BlockWidth ;
                    }
                    else
                    {
                        i2 = BlockWidth ;
                    }
                    break;
                }
            }
            i1 = 0 ;
            i12 = i2 - 1 ;
            i11 = i1 ;
            if( i12 >= i11 )
            {
                i12++ ;
                while( i1 != i12 )
                {
                    ByteLineBuffers[_bufidx][_column + i1] = NibbleTables.NibbleSwapLookup.Table[ByteLineBuffers[_bufidx][_column + i1]] ;
                    i1++ ;
                }
            }
        } /* ApplyPackedLut */

        /// <summary>
        /// Chooses the line reader the base layer calls. Grid images use the byte grid reader when
        /// samples are 8-bit and the generic grid reader otherwise, a single 8-bit band uses the
        /// base 8-bit reader, and everything else goes through ReadLineBytes.
        /// </summary>
        protected internal override void setLineFuncAddr(
            ref T_GetLineFunc _func
        )
        {
            if( IsGridImage )
            {
                if( SampleBits == 8 )
                {
                    _func = getGrid8bLine ;
                }
                else
                {
                    _func = getGridLine ;
                }
            }
            else if( realBitCount == 8 && FBandsCount == 1 )
            {
                _func = get8BLine ;
            }
            else
            {
                _func = ReadLineBytes ;
            }
        } /* setLineFuncAddr */

        /// <summary>
        /// Turns the current pixel parameters into the channel maps used by the readers. A positive
        /// grid band within range makes the image a grid, with that band feeding all three slots.
        /// The colour bands are mapped only when the image is not a grid, or is a non-native grid
        /// with no grid band. The Last*Band fields remember the values already applied, so each
        /// mapping is redone only when its parameter changes, and the base setup runs last.
        /// </summary>
        protected internal override void setupParams(
        )
        {
            if( LastGridBand != Params.Pixel.GridBand )
            {
                if( Params.Pixel.GridBand > 0 )
                {
                    // A grid band beyond the band count is remembered but changes no mapping.
                    if( Params.Pixel.GridBand <= FBandsCount )
                    {
                        FIsGridImage = true ;
                        BandSourceIndex[0] = Params.Pixel.GridBand - 1 ;
                        BandSourceIndex[1] = BandSourceIndex[0] ;
                        BandSourceIndex[2] = BandSourceIndex[0] ;
                        BandBufferIndex[0] = 0 ;
                        BandBufferIndex[1] = 0 ;
                        BandBufferIndex[2] = 0 ;
                    }
                    LastGridBand = Params.Pixel.GridBand ;
                }
                else
                {
                    // When the grid band drops to zero or below, the first call only resets
                    // LastGridBand; FIsGridImage is cleared on a later call, when LastGridBand is
                    // already 0 and the requested band still differs from it.
                    if( LastGridBand == 0 )
                    {
                        FIsGridImage = false ;
                    }
                    else
                    {
                        LastGridBand = 0 ;
                    }
                }
            }
            // Equal min and max mean the value range is not known yet. External layouts leave the
            // range to a per-line scan in getGridLine, while others sample the image now through
            // prepareMinMaxZ.
            if( FIsNativeGridImage && FMinZ == FMaxZ )
            {
                if( UsesExternalLayout )
                {
                    noBigImgMinMax = true ;
                }
                else
                {
                    prepareMinMaxZ( -1 ) ;
                }
            }
            if(
                !FIsGridImage ||
                ( !FIsNativeGridImage && ( LastGridBand == 0 ) )
            )
            {
                // Defaults applied before the explicit band choices: with fewer than 3 bands every
                // slot reads band 0; with exactly 3, slots 0, 1 and 2 read bands 2, 1 and 0; with
                // more, they read bands 1, 2 and 3, each slot using its own buffer.
                if( FIsGridImage )
                {
                    if( FBandsCount < 3 )
                    {
                        BandSourceIndex[0] = 0 ;
                        BandSourceIndex[1] = 0 ;
                        BandSourceIndex[2] = 0 ;
                        BandBufferIndex[0] = 0 ;
                        BandBufferIndex[1] = 0 ;
                        BandBufferIndex[2] = 0 ;
                    }
                    else
                    {
                        if( FBandsCount == 3 )
                        {
                            BandSourceIndex[0] = 2 ;
                            BandSourceIndex[1] = 1 ;
                            BandSourceIndex[2] = 0 ;
                        }
                        else
                        {
                            BandSourceIndex[0] = 1 ;
                            BandSourceIndex[1] = 2 ;
                            BandSourceIndex[2] = 3 ;
                        }
                        BandBufferIndex[0] = 0 ;
                        BandBufferIndex[1] = 1 ;
                        BandBufferIndex[2] = 2 ;
                    }
                }
                // Red drives slot 2. A band of -1 resets that channel through resetBandRgbCB, and
                // leaving -1 first restores it with setBandRgbCB. Band 0 means the default; other
                // values are 1-based, and any value at or above the band count maps to the last
                // band, so with 4 bands a red band of 4 or 9 both give index 3. Single-band images
                // only record the value.
                if( LastRedBand != Params.Pixel.RedBand )
                {
                    if( FBandsCount > 1 )
                    {
                        if( Params.Pixel.RedBand == -1 )
                        {
                            resetBandRgbCB( 2 ) ;
                        }
                        else
                        {
                            if( LastRedBand == -1 )
                            {
                                setBandRgbCB( 2 ) ;
                            }
                            if( Params.Pixel.RedBand == 0 )
                            {
                                if( FBandsCount < 3 )
                                {
                                    BandSourceIndex[2] = 0 ;
                                }
                                else if( FBandsCount == 3 )
                                {
                                    BandSourceIndex[2] = 2 ;
                                }
                                else
                                {
                                    BandSourceIndex[2] = 3 ;
                                }
                            }
                            else if( Params.Pixel.RedBand < FBandsCount )
                            {
                                BandSourceIndex[2] = Params.Pixel.RedBand - 1 ;
                            }
                            else
                            {
                                BandSourceIndex[2] = FBandsCount - 1 ;
                            }
                        }
                    }
                    LastRedBand = Params.Pixel.RedBand ;
                }
                // Green drives slot 1 under the same rules as red; its default is band index 1 for
                // three bands and 2 for more.
                if( LastGreenBand != Params.Pixel.GreenBand )
                {
                    if( FBandsCount > 1 )
                    {
                        if( Params.Pixel.GreenBand == -1 )
                        {
                            resetBandRgbCB( 1 ) ;
                        }
                        else
                        {
                            if( LastGreenBand == -1 )
                            {
                                setBandRgbCB( 1 ) ;
                            }
                            if( Params.Pixel.GreenBand == 0 )
                            {
                                if( FBandsCount < 3 )
                                {
                                    BandSourceIndex[1] = 0 ;
                                }
                                else if( FBandsCount == 3 )
                                {
                                    BandSourceIndex[1] = 1 ;
                                }
                                else
                                {
                                    BandSourceIndex[1] = 2 ;
                                }
                            }
                            else if( Params.Pixel.GreenBand < FBandsCount )
                            {
                                BandSourceIndex[1] = Params.Pixel.GreenBand - 1 ;
                            }
                            else
                            {
                                BandSourceIndex[1] = FBandsCount - 1 ;
                            }
                        }
                    }
                    LastGreenBand = Params.Pixel.GreenBand ;
                }
                // Blue drives slot 0 under the same rules; its default is band index 0 for up to
                // three bands and 1 for more.
                if( LastBlueBand != Params.Pixel.BlueBand )
                {
                    if( FBandsCount > 1 )
                    {
                        if( Params.Pixel.BlueBand == -1 )
                        {
                            resetBandRgbCB( 0 ) ;
                        }
                        else
                        {
                            if( LastBlueBand == -1 )
                            {
                                setBandRgbCB( 0 ) ;
                            }
                            if( Params.Pixel.BlueBand == 0 )
                            {
                                if( FBandsCount < 3 )
                                {
                                    BandSourceIndex[0] = 0 ;
                                }
                                else if( FBandsCount == 3 )
                                {
                                    BandSourceIndex[0] = 0 ;
                                }
                                else
                                {
                                    BandSourceIndex[0] = 1 ;
                                }
                            }
                            else if( Params.Pixel.BlueBand < FBandsCount )
                            {
                                BandSourceIndex[0] = Params.Pixel.BlueBand - 1 ;
                            }
                            else
                            {
                                BandSourceIndex[0] = FBandsCount - 1 ;
                            }
                        }
                    }
                    LastBlueBand = Params.Pixel.BlueBand ;
                }
            }
            base.setupParams() ;
        } /* setupParams */

        /// <summary>
        /// Fills _bytes output bytes of line _linenr starting at output byte _start and returns the
        /// byte count, or 0 for an unsupported depth. The output span is converted to pixels (three
        /// bytes each for multi-band 8-bit and 24-bit, one for single-band), then to a first and
        /// last block column and an offset inside the first block. Each needed channel is read by
        /// getImgLineSegment, and the channels are interleaved in slot order. Any failure is
        /// rethrown as a file-read error for this layer's path.
        /// </summary>
        protected internal override int ReadLineBytes(
            ref byte[] _buffer         ,
            [In] int _offset           ,
            [In] int _linenr           ,
            [In] int _start            ,
            [In] int _bytes
        )
        {
            int result ;

            try
            {
                int i11, i2, i3, i4, i6, i10 ;
                int l, m, n, ox, oz ;
                int ro1       ;
                int rofe4     ;
                int rowq2     ;
                int ro        ;
                int rodws     ;
                int i1        ;
                i1 = _bytes ;
                if( realBitCount == 8 )
                {
                    if( FBandsCount == 1 )
                    {
                        // Example, 8-bit with 3 bands: _start 192 and _bytes 300 with BlockWidth
                        // 64 give m = 64 and n = 100 pixels, first block column 1, last
                        // (64+100-1)/64 = 2, offset 0, and three bytes per pixel (i4 = 2).
                        n = i1 ;
                        m = _start ;
                        i6 = ( m + n - 1 ) / BlockWidth ;
                        ox = m / BlockWidth ;
                        i2 = m % BlockWidth ;
                        i4 = 0 ;
                    }
                    else
                    {
                        n = i1 / 3 ;
                        m = _start / 3 ;
                        i6 = ( m + n - 1 ) / BlockWidth ;
                        ox = m / BlockWidth ;
                        i2 = m % BlockWidth ;
                        i4 = 2 ;
                    }
                }
                else if( realBitCount == 4 )
                {
                    // For 4-bit data, the block and offset are measured in packed bytes per block
                    // row, (BlockWidth+1)/2, rather than in pixels.
                    i3 = ( BlockWidth + 1 ) / 2 ;
                    n = i1 ;
                    m = _start ;
                    i6 = ( _start + i1 - 1 ) / i3 ;
                    ox = _start / i3 ;
                    i2 = m % i3 ;
                    i4 = 0 ;
                }
                else if( realBitCount == 1 )
                {
                    // The 1-bit span is cut to the real line width, and the shorter count is what
                    // the method returns.
                    if( i1 + _start > realLineWidth )
                    {
                        i1 = realLineWidth - _start ;
                    }
                    i3 = ( BlockWidth + 7 ) / 8 ;
                    n = i1 ;
                    m = _start ;
                    i6 = ( _start + i1 - 1 ) / i3 ;
                    ox = _start / i3 ;
                    i2 = m % i3 ;
                    i4 = 0 ;
                }
                else if( realBitCount == 24 )
                {
                    n = i1 / 3 ;
                    m = _start / 3 ;
                    i6 = ( m + n - 1 ) / BlockWidth ;
                    ox = m / BlockWidth ;
                    i2 = m % BlockWidth ;
                    i4 = 2 ;
                }
                else
                {
                    result = 0 ;
                    return result ;
                }
                result = i1 ;
                i10 = _linenr % BlockHeight ;
                i11 = BlocksAcross * ( _linenr / BlockHeight ) ;
                FirstBlock = ox + i11 ;
                LastBlock = i6 + i11 ;
                // Three channel slots are read when the file has at least three bands, otherwise
                // only slot 0.
                if( FBandsCount < 3 )
                {
                    oz = 0 ;
                }
                else
                {
                    oz = 2 ;
                }
                rowq2 = 0 ;
                rodws = oz ;
                l = rowq2 ;
                if( rodws >= l )
                {
                    rodws++ ;
                    while( l != rodws )
                    {
                        // Slot l is filled from file band BandSourceIndex[l] into buffer l.
                        getImgLineSegment( i10, BandSourceIndex[l], l ) ;
                        l++ ;
                    }
                }

                // Copies pixel by pixel, taking i4+1 bytes per pixel from the buffers named by
                // BandBufferIndex, so slot 0 comes first in each output triple.
                m = 0 ;
                ro1 = 0 ;
                ro = n - 1 ;
                if( ro >= ro1 )
                {
                    ro++ ;
                    while( ro1 != ro )
                    {
                        rofe4 = 0 ;
                        while( rofe4 <= i4 )
                        {
                            _buffer[_offset + m] = ByteLineBuffers[BandBufferIndex[rofe4]][i2 + ro1] ;
                            m++ ;
                            rofe4++ ;
                        }
                        ro1++ ;
                    }
                }
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            return result;
        } /* ReadLineBytes */

        /// <summary>
        /// Reads row _tlinenr of each block from FirstBlock to LastBlock of band _bandidx into
        /// ByteLineBuffers[_bufidx], one block row after another. Uncompressed blocks are read
        /// straight from the file and, for 1-bit and 4-bit depths, remapped in place. Compressed
        /// blocks are decoded whole into the byte cache and the row is copied out. For non-grid
        /// images with at least three bands and 8 or more bits, the bytes are then passed through
        /// the slot's channel of rgbCB and stretched by the band maximum.
        /// </summary>
        protected internal void getImgLineSegment(
            [In] int _tlinenr            ,
            [In, DefaultParameterValue(0)] int _bandidx  ,
            [In, DefaultParameterValue(0)] int _bufidx
        )
        {
            int i6      ;
            long i7     ;
            int i11, i8, i9 ;
            int i3, i5, i2, i10 ;
            int i4      ;
            try
            {
                switch( realBitCount )
                {
                    case 4 :
                    {
                        // Bytes per block row at this depth, e.g. 64 pixels need 32 bytes at 4
                        // bits and 8 at 1 bit.
                        i2 = ( BlockWidth + 1 ) / 2 ;
                        break;
                    }
                    case 1 :
                    {
                        i2 = ( BlockWidth + 7 ) / 8 ;
                        break;
                    }
                    default:
                    {
                        if( realBitCount == 24 )
                        {
                            i2 = BlockWidth ;
                        }
                        else
                        {
                            i2 = BlockWidth ;
                        }
                        break;
                    }
                }
                i5 = 0 ;
                i3 = FirstBlock ;
                i11 = LastBlock ;
                if( i11 >= i3 )
                {
                    i11++ ;
                    while( i3 != i11 )
                    {
                        if( UsesExternalLayout )
                        {
                            // External layout example: with BandStride 1,000,000, BlockStride
                            // 4096, band 1, block 3, row 5 and 64-byte rows, the row starts at
                            // 1,000,000 + 12,288 + 320 + DataBaseOffset.
                            i7 = _bandidx * BandStride + i3 * BlockStride + _tlinenr * i2 + DataBaseOffset ;
                        }
                        else
                        {
                            i7 = VirtualBlocks[_bandidx][i3].Offset + _tlinenr * i2 ;
                        }
                        // The compression flag comes from the block table in both layouts, so the
                        // table must have an entry for every block read here.
                        if( VirtualBlocks[_bandidx][i3].CompressionType == 0 )
                        {
                            fileStream.Position = i7 ;
                            fileStream.Read(ref ByteLineBuffers[_bufidx], i5 , i2) ;
                            if( realBitCount == 1 )
                            {
                                ApplyPackedPalette( _bufidx, i5 ) ;
                            }
                            else if( realBitCount == 4 )
                            {
                                ApplyPackedLut( _bufidx, i5 ) ;
                            }
                        }
                        else
                        {
                            DecompressBlockBytes( _bandidx, i3 ) ;
                            // From here i7 is the row's start inside the decoded block, not a file
                            // position.
                            i7 = i2 * _tlinenr ;
                            i8 = 0 ;
                            i10 = i2 - 1 ;
                            if( i10 >= i8 )
                            {
                                i10++ ;
                                while( i8 != i10 )
                                {
                                    ByteLineBuffers[_bufidx][i5 + i8] = DecodedBytes[_bandidx][(int)( i7 + i8 )] ;
                                    i8++ ;
                                }
                            }
                        }
                        i5 += i2 ;
                        i3++ ;
                    }
                }
                // Grid images keep raw band values; colour mapping and stretching apply only to
                // display channels.
                if( FIsGridImage )
                {
                    return ;
                }
                if( realBitCount >= 8 && FBandsCount >= 3 )
                {
                    // Slot 0 takes the blue, slot 1 the green and slot 2 the red component of
                    // rgbCB for each byte value.
                    switch( _bufidx )
                    {
                        case 0 :
                        {
                            i8 = 0 ;
                            i4 = i5 - 1 ;
                            if( i4 >= i8 )
                            {
                                i4++ ;
                                while( i8 != i4 )
                                {
                                    ByteLineBuffers[_bufidx][i8] = rgbCB[ByteLineBuffers[_bufidx][i8]].rgbtBlue ;
                                    i8++ ;
                                }
                            }
                            break;
                        }
                        case 1 :
                        {
                            i8 = 0 ;
                            i4 = i5 - 1 ;
                            if( i4 >= i8 )
                            {
                                i4++ ;
                                while( i8 != i4 )
                                {
                                    ByteLineBuffers[_bufidx][i8] = rgbCB[ByteLineBuffers[_bufidx][i8]].rgbtGreen ;
                                    i8++ ;
                                }
                            }
                            break;
                        }
                        case 2 :
                        {
                            i8 = 0 ;
                            i4 = i5 - 1 ;
                            if( i4 >= i8 )
                            {
                                i4++ ;
                                while( i8 != i4 )
                                {
                                    ByteLineBuffers[_bufidx][i8] = rgbCB[ByteLineBuffers[_bufidx][i8]].rgbtRed ;
                                    i8++ ;
                                }
                            }
                            break;
                        }
                    }
                    // Stretch: value * 255 / max, capped at 255, with a zero max replaced by 255
                    // so values pass unchanged. Example: max 100 turns 60 into 153, and 120 gives
                    // 306, which is written as 255.
                    i9 = (int)( Math.Round( BandStatistics[_bandidx].maximum ) ) ;
                    if( i9 == 0 )
                    {
                        i9 = 255 ;
                    }
                    i8 = 0 ;
                    i4 = i5 - 1 ;
                    if( i4 >= i8 )
                    {
                        i4++ ;
                        while( i8 != i4 )
                        {
                            i6 = ( ByteLineBuffers[_bufidx][i8] * 255 ) / i9 ;
                            if( i6 < 255 )
                            {
                                ByteLineBuffers[_bufidx][i8] = (byte)i6 ;
                            }
                            else
                            {
                                ByteLineBuffers[_bufidx][i8] = 255 ;
                            }
                            i8++ ;
                        }
                    }
                }
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
        } /* getImgLineSegment */


        /// <summary>
        /// Grid counterpart for 16-bit and 32-bit samples: reads row _tlinenr of each block from
        /// FirstBlock to LastBlock of band _bandidx into the native line arrays, BlockWidth values
        /// per block. Four-byte samples are read straight from the file into IntLine or FloatLine,
        /// chosen by PixelType. Two-byte samples are read straight into UShortLine when
        /// uncompressed, or else decoded through DecompressBlockShorts and copied out.
        /// </summary>
        protected internal void getImgGLineSegment(
            [In] int _tlinenr            ,
            [In, DefaultParameterValue(0)] int _bandidx
        )
        {
            int i11, i3, i2, i9        ;
            long i5    ;
            int i6, i10 ;
            int i7        ;
            try
            {
                i2 = BlockWidth ;
                i3 = 0 ;
                i6 = FirstBlock ;
                i9 = LastBlock ;
                if( i9 >= i6 )
                {
                    i9++ ;
                    while( i6 != i9 )
                    {
                        if( UsesExternalLayout )
                        {
                            // The row offset inside a block is row * BlockWidth * BytesPerSample,
                            // e.g. row 3 of 64 two-byte samples starts 384 bytes in.
                            i5 = _bandidx * BandStride + i6 * BlockStride + ( (long)( _tlinenr * BlockWidth * BytesPerSample ) ) + DataBaseOffset ;
                        }
                        else
                        {
                            i5 = VirtualBlocks[_bandidx][i6].Offset + (long)( _tlinenr * BlockWidth * BytesPerSample ) ;
                        }
                        fileStream.Position = i5 ;
                        // Four-byte samples take this branch without checking the block's
                        // compression type.
                        if( BytesPerSample == 4 )
                        {
                            if( PixelType == T_IMGPixelType.imgS32 )
                            {
                                i7 = 0 ;
                                // Values per block row: BlockWidth * 4 / 4, which is BlockWidth.
                                i10 = (int)( ( (long)( BlockWidth * BytesPerSample ) / (long)4 ) - (long)1 ) ;
                                if( i10 >= i7 )
                                {
                                    i10++ ;
                                    while( i7 != i10 )
                                    {
                                        fileStream.Read(ref IntLine[i3 + i7], 4) ;
                                        i7++ ;
                                    }
                                }
                            }
                            else
                            {
                                i7 = 0 ;
                                i10 = (int)( ( (long)( BlockWidth * BytesPerSample ) / (long)4 ) -
                                                (long)1 ) ;
                                if( i10 >= i7 )
                                {
                                    i10++ ;
                                    while( i7 != i10 )
                                    {
                                        fileStream.Read(ref FloatLine[i3 + i7], 4) ;
                                        i7++ ;
                                    }
                                }
                            }
                        }
                        else if( VirtualBlocks[_bandidx][i6].CompressionType == 0 )
                        {
                            i7 = 0 ;
                            i10 = (int)( ( (long)( BlockWidth * BytesPerSample ) / (long)2 ) - (long)1 ) ;
                            if( i10 >= i7 )
                            {
                                i10++ ;
                                while( i7 != i10 )
                                {
                                    fileStream.Read(ref UShortLine[i3 + i7], 2) ;
                                    i7++ ;
                                }
                            }
                        }
                        else
                        {
                            DecompressBlockShorts( _bandidx, i6 ) ;
                            // Start of the requested row inside the decoded block, counted in
                            // samples.
                            i5 = i2 * _tlinenr ;
                            // A non-null Int16Line selects the signed copy; otherwise the decoded
                            // values are reinterpreted as unsigned in UShortLine.
                            if( Int16Line != null )
                            {
                                i10 = 0 ;
                                i11 = i2 - 1 ;
                                if( i11 >= i10 )
                                {
                                    i11++ ;
                                    while( i10 != i11 )
                                    {
                                        Int16Line[i3 + i10] = DecodedShorts[(int)( i5 + i10 )] ;
                                        i10++ ;
                                    }
                                }
                            }
                            else
                            {
                                i10 = 0 ;
                                i11 = i2 - 1 ;
                                if( i11 >= i10 )
                                {
                                    i11++ ;
                                    while( i10 != i11 )
                                    {
                                        UShortLine[i3 + i10] = (ushort)DecodedShorts[(int)( i5 + i10 )] ;
                                        i10++ ;
                                    }
                                }
                            }
                        }
                        // Each block's values follow the previous block's in the line arrays.
                        i3 += BlockWidth ;
                        i6++ ;
                    }
                }
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
        } /* getImgGLineSegment */


        /// <summary>
        /// Colours a grid line. Output bytes are three per pixel, so _start and _bytes are divided
        /// by 3 to get pixel positions, and the covering blocks of slot 0's band are read with
        /// getImgGLineSegment. When noBigImgMinMax is set, the value range is first widened from
        /// this line. Each value is then drawn with the colour ramp or the no-data colour. Returns
        /// _bytes; failures are rethrown as file-read errors.
        /// </summary>
        protected internal override int getGridLine(
            ref byte[] _buffer         ,
            [In] int _offset           ,
            [In] int _linenr           ,
            [In] int _start            ,
            [In] int _bytes
        )
        {
            TColor t1            ;
            int v                ;
            float r1 ;
            int r2, r3, r4, r5, r6, r7, r8, r9, r10, rl ;
            int iy             ;
            try
            {
                r6 = _linenr % BlockHeight ;
                r5 = _bytes / 3 ;
                r3 = _start / 3 ;
                // Example: _start 96 and _bytes 30 with BlockWidth 64 give pixel 32 and 10 pixels,
                // blocks 0 to (32+10-1)/64 = 0, and offset r4 = 32 into the line arrays.
                rl = ( r3 + r5 - 1 ) / BlockWidth ;
                r2 = r3 / BlockWidth ;
                r8 = BlocksAcross * ( _linenr / BlockHeight ) ;
                FirstBlock = r2 + r8 ;
                LastBlock = rl + r8 ;
                r4 = r3 % BlockWidth ;

                // Only the band in slot 0 is read, which setupParams sets from the grid band.
                getImgGLineSegment( r6, BandSourceIndex[0] ) ;
                if( noBigImgMinMax )
                {
                    // Equal bounds mean no range yet, so they are set to the widest float values
                    // before scanning.
                    if( FMinZ == FMaxZ )
                    {
                        FMinZ = 3.4E38f ;
                        FMaxZ = -3.4E38f ;
                    }
                    r9 = 0 ;
                    r10 = r5 - 1 ;
                    if( r10 >= r9 )
                    {
                        r10++ ;
                        while( r9 != r10 )
                        {
                            if( BytesPerSample == 4 )
                            {
                                if( PixelType == T_IMGPixelType.imgS32 )
                                {
                                    r1 = (float)IntLine[r9] ;
                                }
                                else
                                {
                                    r1 = FloatLine[r9] ;
                                }
                            }
                            else
                            {
                                if( PixelType == T_IMGPixelType.imgS16 )
                                {
                                    r1 = (float)Int16Line[r9] ;
                                }
                                else
                                {
                                    r1 = (float)UShortLine[r9] ;
                                }
                            }
                            // Only values above the no-data value count. The adjustments keep min
                            // below max: after the reset, a first value of 5 sets min to 5 and max
                            // to 5.001.
                            if(
                                r1 > FNoDataValue
                            )
                            {
                                if( r1 < FMinZ )
                                {
                                    FMinZ = r1 ;
                                    if( FMaxZ < FMinZ )
                                    {
                                        FMaxZ = (float)( FMinZ + 0.001 ) ;
                                    }
                                }
                                else if( r1 > FMaxZ )
                                {
                                    FMaxZ = r1 ;
                                    if( FMinZ > FMaxZ )
                                    {
                                        FMinZ = (float)( FMaxZ - 0.001 ) ;
                                    }
                                }
                            }
                            r9++ ;
                        }
                    }
                }
                r7 = 0 ;
                // r5 becomes the end position in the line arrays; the loop writes all pixels but
                // the last, which is written after it.
                r5 = r5 + r4 ;
                if( BytesPerSample == 4 )
                {
                    r9 = r4 ;
                    r10 = r5 - 2 ;
                    if( r10 >= r9 )
                    {
                        r10++ ;
                        while( r9 != r10 )
                        {
                            if( PixelType == T_IMGPixelType.imgS32 )
                            {
                                r1 = (float)IntLine[r9] ;
                            }
                            else
                            {
                                r1 = FloatLine[r9] ;
                            }
                            // Four-byte values at or below the no-data value are drawn in the
                            // no-data colour and mark the layer for transparency.
                            if(
                                r1 <= FNoDataValue
                            )
                            {
                                t1 = colorNoData ;
                                _buffer[_offset + r7] = (byte)((int)( t1 )) ;
                                _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) >> 8 ) ;
                                _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) >> 16 ) ;
                                makeTransparent = true ;
                            }
                            else
                            {
                                t1 = getColorRamp( r1 ) ;
                            }
                            // Colour bytes are written low byte first: bits 0-7, 8-15 and 16-23 of
                            // the TColor value.
                            _buffer[_offset + r7] = (byte)((int)( t1 )) ;
                            _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) >> 8 ) ;
                            _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) >> 16 ) ;
                            r7 += 3 ;
                            r9++ ;
                        }
                    }
                    if( PixelType == T_IMGPixelType.imgS32 )
                    {
                        r1 = (float)IntLine[r5 - 1] ;
                    }
                    else
                    {
                        r1 = FloatLine[r5 - 1] ;
                    }
                    if( r1 <= FNoDataValue )
                    {
                        t1 = colorNoData ;
                        makeTransparent = true ;
                    }
                    else
                    {
                        t1 = getColorRamp( r1 ) ;
                    }
                    // The last pixel's colour is shifted down one byte at a time, which gives the
                    // same byte order as the loop.
                    _buffer[_offset + r7] = (byte)((int)( t1 ) & 255 ) ;
                    t1 = (TColor)((int)( t1 ) >> 8 ) ;
                    _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) & 255 ) ;
                    t1 = (TColor)((int)( t1 ) >> 8 ) ;
                    _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) & 255 ) ;
                }
                else
                {
                    r9 = r4 ;
                    r10 = r5 - 2 ;
                    if( r10 >= r9 )
                    {
                        r10++ ;
                        while( r9 != r10 )
                        {
                            if( PixelType == T_IMGPixelType.imgS16 )
                            {
                                v = Int16Line[r9] ;
                            }
                            else
                            {
                                v = UShortLine[r9] ;
                            }
                            // Two-byte values must equal the no-data value exactly to be treated
                            // as no data.
                            if(
                                v == FNoDataValue
                            )
                            {
                                t1 = colorNoData ;
                                _buffer[_offset + r7] = (byte)((int)( t1 )) ;
                                _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) >> 8 ) ;
                                _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) >> 16 ) ;
                                makeTransparent = true ;
                            }
                            else
                            {
                                t1 = getColorRamp( v ) ;
                            }
                            _buffer[_offset + r7] = (byte)((int)( t1 )) ;
                            _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) >> 8 ) ;
                            _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) >> 16 ) ;
                            r7 += 3 ;
                            r9++ ;
                        }
                    }
                    if( PixelType == T_IMGPixelType.imgS16 )
                    {
                        v = Int16Line[r5 - 1] ;
                    }
                    else
                    {
                        v = UShortLine[r5 - 1] ;
                    }
                    if( v == FNoDataValue )
                    {
                        t1 = colorNoData ;
                        makeTransparent = true ;
                    }
                    else
                    {
                        t1 = getColorRamp( v ) ;
                    }
                    _buffer[_offset + r7] = (byte)((int)( t1 ) & 255 ) ;
                    t1 = (TColor)((int)( t1 ) >> 8 ) ;
                    _buffer[_offset + r7 + 1] = (byte)((int)( t1 ) & 255 ) ;
                    t1 = (TColor)((int)( t1 ) >> 8 ) ;
                    _buffer[_offset + r7 + 2] = (byte)((int)( t1 ) & 255 ) ;
                }
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            iy = _bytes ;
            return iy;
        } /* getGridLine */

        /// <summary>
        /// Colours an 8-bit grid line from band 0. The covering blocks are read with
        /// getImgLineSegment, values above FMaxZ are clamped to it (rounded), and each value is
        /// drawn with the colour ramp or, when equal to the no-data value, in the no-data colour.
        /// Output is three bytes per pixel as in getGridLine; returns _bytes.
        /// </summary>
        protected internal int getGrid8bLine(
            ref byte[] _buffer         ,
            [In] int _offset           ,
            [In] int _linenr           ,
            [In] int _start            ,
            [In] int _bytes
        )
        {
            TColor i5        ;
            int i2, i3, i4, ek, ek2, ig ;
            int p         ;
            int k, n5     ;
            int n4        ;
            int n1        ;
            int er34      ;
            try
            {
                i3 = _linenr % BlockHeight ;
                i2 = _bytes / 3 ;
                i4 = _start / 3 ;
                ek = ( i4 + i2 - 1 ) / BlockWidth ;
                ek2 = i4 / BlockWidth ;
                ig = BlocksAcross * ( _linenr / BlockHeight ) ;
                FirstBlock = ek2 + ig ;
                LastBlock = ek + ig ;
                p = i4 % BlockWidth ;
                // For a grid image, getImgLineSegment returns the raw bytes without colour mapping
                // or stretching.
                getImgLineSegment( i3, 0, 0 ) ;
                k = 0 ;
                i2 = i2 + p ;
                n5 = p ;
                n4 = i2 - 2 ;
                n1 = n5 ;
                if( n4 >= n1 )
                {
                    n4++ ;
                    while( n5 != n4 )
                    {
                        // The clamp is written into the buffer itself, so the no-data test and the
                        // colour lookup below see the clamped value.
                        if( (int)( ByteLineBuffers[0][n5] ) > FMaxZ )
                        {
                            ByteLineBuffers[0][n5] = (byte)( (long)( Math.Round( FMaxZ ) ) ) ;
                        }
                        if( ByteLineBuffers[0][n5] == FNoDataValue )
                        {
                            i5 = colorNoData ;
                            _buffer[_offset + k] = (byte)((int)( i5 )) ;
                            _buffer[_offset + k + 1] = (byte)((int)( i5 ) >> 8 ) ;
                            _buffer[_offset + k + 2] = (byte)((int)( i5 ) >> 16 ) ;
                            makeTransparent = true ;
                        }
                        else
                        {
                            i5 = getColorRamp( (int)( ByteLineBuffers[0][n5] ) ) ;
                            _buffer[_offset + k] = (byte)((int)( i5 )) ;
                            _buffer[_offset + k + 1] = (byte)((int)( i5 ) >> 8 ) ;
                            _buffer[_offset + k + 2] = (byte)((int)( i5 ) >> 16 ) ;
                        }
                        k += 3 ;
                        n5++ ;
                    }
                }
                if( ByteLineBuffers[0][i2 - 1] == FNoDataValue )
                {
                    i5 = colorNoData ;
                    makeTransparent = true ;
                }
                else
                {
                    i5 = getColorRamp( (int)( ByteLineBuffers[0][i2 - 1] ) ) ;
                }
                _buffer[_offset + k] = (byte)((int)( i5 ) & 255 ) ;
                i5 = (TColor)((int)( i5 ) >> 8 ) ;
                _buffer[_offset + k + 1] = (byte)((int)( i5 ) & 255 ) ;
                i5 = (TColor)((int)( i5 ) >> 8 ) ;
                _buffer[_offset + k + 2] = (byte)((int)( i5 ) & 255 ) ;
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            er34 = _bytes ;
            return er34;
        } /* getGrid8bLine */

        /// <summary>
        /// Reads one native value at pixel _pt into _ar[0], loading only the block that holds it,
        /// and returns false when the value equals the no-data value. Example: point (130, 70) with
        /// 64 x 64 blocks and BlocksAcross 5 gives row 6 of block 5*1 + 2 = 7, column 2 inside it.
        /// Non-grid images read the byte from band 0; grid images read 16-bit or 32-bit samples
        /// chosen by PixelType.
        /// </summary>
        protected internal override bool getNativeValue(
            [In] TPoint _pt                              ,
            [In] double[] _ar
        )
        {
            int ll3, e4h, wtc3, tyufh ;
            bool v1w, v1df ;
            try
            {
                v1w = true ;
                tyufh = _pt.Y % BlockHeight ;
                e4h = _pt.X / BlockWidth ;
                ll3 = BlocksAcross * ( _pt.Y / BlockHeight ) ;
                FirstBlock = e4h + ll3 ;
                LastBlock = e4h + ll3 ;
                wtc3 = _pt.X % BlockWidth ;
                if( !IsNativeGridImage )
                {
                    getImgLineSegment( tyufh, 0, 0 ) ;
                    _ar[0] = (int)( ByteLineBuffers[0][wtc3] ) ;
                }
                else
                {
                    getImgGLineSegment( tyufh, 0 ) ;
                    if( SampleBits == 16 )
                    {
                        if( PixelType == T_IMGPixelType.imgS16 )
                        {
                            _ar[0] = Int16Line[wtc3] ;
                        }
                        else
                        {
                            _ar[0] = (int)( UShortLine[wtc3] ) ;
                        }
                    }
                    else if( PixelType == T_IMGPixelType.imgS32 )
                    {
                        _ar[0] = IntLine[wtc3] ;
                    }
                    else
                    {
                        _ar[0] = FloatLine[wtc3] ;
                    }
                }
                if( _ar[0] == FNoDataValue )
                {
                    v1w = false ;
                }
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            v1df = v1w ;
            return v1df;
        } /* getNativeValue */

        /// <summary>
        /// Fills _buffer with _count native values of line _linenr, starting at column _startIdx.
        /// It reads every block of that block row, so any start column is covered. Non-grid images
        /// give band-0 bytes, and grid images give 16-bit or 32-bit samples converted to float by
        /// PixelType. Returns _count, or 0 for a negative line or one above FBitHeight.
        /// </summary>
        protected internal override int getNativeLine(
            ref float[] _buffer     ,
            [In] int _linenr        ,
            [In] int _startIdx      ,
            [In] int _count
        )
        {
            int i12, i22, i32, i42, i52, i62, i72, i82    ;
            int i3      ;
            try
            {
                i3 = 0 ;
                if( _linenr < 0 || _linenr > FBitHeight )
                {
                    return i3 ;
                }
                i12 = _linenr % BlockHeight ;
                i22 = BlocksAcross - 1 ;
                i32 = 0 ;
                i42 = BlocksAcross * ( _linenr / BlockHeight ) ;
                // The whole block row is read, blocks 0 to BlocksAcross-1 of it.
                FirstBlock = i32 + i42 ;
                LastBlock = i22 + i42 ;
                if( !IsNativeGridImage )
                {
                    getImgLineSegment( i12, 0, 0 ) ;
                    i62 = 0 ;
                    i72 = _count - 1 ;
                    i52 = i62 ;
                    if( i72 >= i52 )
                    {
                        i72++ ;
                        while( i62 != i72 )
                        {
                            _buffer[i62] = (int)( ByteLineBuffers[0][i62 + _startIdx] ) ;
                            i62++ ;
                        }
                    }
                }
                else
                {
                    getImgGLineSegment( i12, 0 ) ;
                    if( SampleBits == 16 )
                    {
                        i62 = 0 ;
                        i82 = _count - 1 ;
                        i52 = i62 ;
                        if( i82 >= i52 )
                        {
                            i82++ ;
                            while( i62 != i82 )
                            {
                                if( PixelType == T_IMGPixelType.imgS16 )
                                {
                                    _buffer[i62] = (float)( Int16Line[i62 + _startIdx] ) ;
                                }
                                else
                                {
                                    _buffer[i62] = (int)( UShortLine[i62 + _startIdx] ) ;
                                }
                                i62++ ;
                            }
                        }
                    }
                    else if( SampleBits == 32 )
                    {
                        if( PixelType == T_IMGPixelType.imgS32 )
                        {
                            i62 = 0 ;
                            i72 = _count - 1 ;
                            i52 = i62 ;
                            if( i72 >= i52 )
                            {
                                i72++ ;
                                while( i62 != i72 )
                                {
                                    _buffer[i62] = (float)( IntLine[i62 + _startIdx] ) ;
                                    i62++ ;
                                }
                            }
                        }
                        else
                        {
                            i62 = 0 ;
                            i72 = _count - 1 ;
                            i52 = i62 ;
                            if( i72 >= i52 )
                            {
                                i72++ ;
                                while( i62 != i72 )
                                {
                                    _buffer[i62] = FloatLine[i62 + _startIdx] ;
                                    i62++ ;
                                }
                            }
                        }
                    }
                }
                i3 = _count ;
            }
            catch( system.Exception )
            {
                throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0 ) ;
            }
            return i3;
        } /* getNativeLine */

        /// <summary>
        /// Computes FMinZ and FMaxZ from a sample of lines read through getNativeLine. For a zoom
        /// in (0, 1], round(height * _zoom) lines are sampled, at least 1; otherwise the height is
        /// used, capped at 900. Values count only when strictly between -FNoDataValue and
        /// FNoDataValue; if none do, the bounds stay at their reset extremes.
        /// </summary>
        protected internal void prepareMinMaxZ(
            [In, DefaultParameterValue( -1.0 )] double _zoom
        )
        {
            int i1, i52, i72      ;
            double d1, d52  ;
            int k42       ;
            double z2 ;
            float[] fs3 ;
            Alive();
            FMinZ = 3.4E38f ;
            FMaxZ = -3.4E38f ;
            if( ( _zoom > 0 ) && ( _zoom <= 1 ) )
            {
                z2 = (long)( Math.Round( FBitHeight * _zoom ) ) ;
                if( z2 == 0 )
                {
                    z2 = 1 ;
                }
            }
            else if( 900 > FBitHeight )
            {
                z2 = FBitHeight ;
            }
            else
            {
                z2 = 900 ;
            }
            d1 = z2 / FBitHeight ;
            d52 = d1 / 2 ;
            // One buffer of FCellWidth floats is reused for every sampled line, and FBitWidth
            // values of it are scanned.
            fs3 = new float[Math.Max( FCellWidth, 0 )] ;
            i1 = 0 ;
            k42 = FBitHeight - 1 ;
            if( k42 >= i1 )
            {
                k42++ ;
                while( i1 != k42 )
                {
                    d52 += d1 ;
                    if( d52 >= 1 )
                    {
                        d52-- ;
                        getNativeLine( ref fs3, i1, 0, FCellWidth ) ;
                        i52 = 0 ;
                        i72 = FBitWidth - 1 ;
                        if( i72 >= i52 )
                        {
                            i72++ ;
                            while( i52 != i72 )
                            {
                                if( fs3[i52] < FNoDataValue && fs3[i52] > -FNoDataValue )
                                {
                                    if( fs3[i52] < FMinZ )
                                    {
                                        FMinZ = fs3[i52] ;
                                    }
                                    if( fs3[i52] > FMaxZ )
                                    {
                                        FMaxZ = fs3[i52] ;
                                    }
                                }
                                i52++ ;
                            }
                        }
                    }
                    i1++ ;
                }
            }
            fs3 = null ;
        } /* prepareMinMaxZ */

        /// <summary>
        /// Reads one colour column of the descriptor table and ORs its values into the bitmap
        /// palette. The entry points at a column header, which in turn points at the column data of
        /// NumRows 8-byte doubles. The entry name, cut to 64 characters, is compared with three
        /// encoded names that select which byte of each palette entry the column fills: bits 16-23,
        /// 8-15 or 0-7. Each double is scaled by 255 and truncated, e.g. 0.5 gives 127 and 1.0
        /// gives 255.
        /// </summary>
        private static void ReadColorColumn(
            [In] ref FileStructs.ImageFileInfo _info   ,
            [In] TGIS_LayerIMG _img
        )
        {
            int i4  ;
            uint i6 ;
            int i1  ;
            double doubles = 0 ;
            ColumnRecords.ColumnRecord column = default( ColumnRecords.ColumnRecord ) ;

            _img.fileStream.Seek(
                (Int64)( _info.Entry.Data ),
                TSeekOrigin.soBeginning
            ) ;

            column.Column.Read( _img.fileStream ) ;
            _img.fileStream.Seek(
                (Int64)( column.Column.ColumnDataPtr ),
                TSeekOrigin.soBeginning
            ) ;
            if( compareStr(
                        copyStr( _info.Entry.Name, 64 ),
                        LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "UgBlAGQA" )
                    ) == 0 )
            {
                // Only the first colour column read while ColorsDirty is set zeroes the palette;
                // later ones OR into it.
                if( _img.ColorsDirty )
                {
                    ClearColors(
                        _img,
                        ref column
                    ) ;
                }
                i1 = 0 ;
                i4 = (int)( column.Column.NumRows - 1 ) ;
                column.RowIndex = i1 ;
                if( i4 >= column.RowIndex )
                {
                    i4++ ;
                    while( column.RowIndex != i4 )
                    {
                        _img.fileStream.Read(
                            ref doubles,
                            8
                        ) ;
                        // A value of 127 shifted by 16 sets only bits 16-23, so the other channels
                        // already in the entry stay.
                        i6 = (uint)( (long)( 255 * doubles ) << 16 ) ;
                        _img.bitmapInfo.bmiColors[column.RowIndex] |= i6 ;
                        column.RowIndex++ ;
                    }
                }
            }
            else if( compareStr(
                         copyStr( _info.Entry.Name, 64 ),
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "RwByAGUAZQBuAA==" )
                     ) == 0 )
            {
                if( _img.ColorsDirty )
                {
                    ClearColors(
                        _img,
                        ref column
                    ) ;
                }
                i1 = 0 ;
                i4 = (int)( column.Column.NumRows - 1 ) ;
                column.RowIndex = i1 ;
                if( i4 >= column.RowIndex )
                {
                    i4++ ;
                    while( column.RowIndex != i4 )
                    {
                        _img.fileStream.Read(
                            ref doubles,
                            8
                        ) ;
                        uint u1 = (uint)( (long)( 255 * doubles ) << 8 ) ;
                        _img.bitmapInfo.bmiColors[column.RowIndex] |= u1 ;
                        column.RowIndex++ ;
                    }
                }
            }
            else if( compareStr(
                         copyStr( _info.Entry.Name, 64 ),
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "QgBsAHUAZQA=" )
                     ) == 0 )
            {
                if( _img.ColorsDirty )
                {
                    ClearColors(
                        _img,
                        ref column
                    ) ;
                }
                i1 = 0 ;
                uint iy ;
                i4 = (int)( column.Column.NumRows - 1 ) ;
                column.RowIndex = i1 ;
                if( i4 >= column.RowIndex )
                {
                    i4++ ;
                    while( column.RowIndex != i4 )
                    {
                        _img.fileStream.Read(
                            ref doubles,
                            8
                        ) ;
                        iy = (uint)( (long)( 255 * doubles ) ) ;
                        _img.bitmapInfo.bmiColors[column.RowIndex] |= iy ;
                        column.RowIndex++ ;
                    }
                }
            }
        } /* ReadColorColumn */

        /// <summary>
        /// Zeroes the first NumRows palette entries and clears ColorsDirty. With NumRows 0 no entry
        /// is touched, because the loop is skipped when the last index is negative.
        /// </summary>
        private static void ClearColors(
            [In] TGIS_LayerIMG _img                 ,
            [In] ref ColumnRecords.ColumnRecord _column
        )
        {
            int i1   ;
            int i6       ;
            int i2       ;

            i1 = 0 ;
            i6 = (int)( _column.Column.NumRows - 1 ) ;
            i2 = i6 ;
            i6++ ;
            if( i2 >= 0 )
            {
                do
                {
                    _img.bitmapInfo.bmiColors[i1] = 0 ;
                    i1++ ;
                    i6-- ;
                }
                while( i6 != 0 );
            }
            _img.ColorsDirty = false ;
        } /* ClearColors */

        /// <summary>
        /// Reads one header node into the layer, choosing a branch by the node type name. Each
        /// branch seeks to the node's data and reads the structure it expects: a band's block
        /// table, map info fields, band statistics, palette columns from a descriptor table, or the
        /// data start of an external layout. Node types that match no branch are ignored.
        /// </summary>
        private static void ProcessNode(
            [In] TGIS_LayerIMG _img               ,
            [In] ref FileStructs.ImageFileInfo _info
        )
        {
            int i1 ;
            int sxcas ;
            if( compareStr(
                        _info.NodeType,
                        LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "RQBkAG0AcwBfAFMAdABhAHQAZQA=" )
                    ) == 0 )
            {
                // Block-table branch: reads the state record, seeks to the position stored in its
                // FreeList, sizes the band's row of VirtualBlocks to NumVirtualBlocs and reads the
                // entries back to back. The outer VirtualBlocks array must already have a slot for
                // _info.Version.
                _img.fileStream.Seek( _info.TargetEntry.Data, TSeekOrigin.soBeginning ) ;
                _info.State.Read( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.State.FreeList ),
                    TSeekOrigin.soBeginning
                ) ;
                Array.Resize(
                    ref _img.VirtualBlocks[_info.Version],
                    Math.Max( (int)( _info.State.NumVirtualBlocs ), 0 )
                ) ;
                i1 = 0 ;
                sxcas = (int)( _info.State.NumVirtualBlocs - 1 ) ;
                if( sxcas >= i1 )
                {
                    sxcas++ ;
                    while( i1 != sxcas )
                    {
                        _img.VirtualBlocks
                            [_info.Version]
                            [i1]
                        .Read( _img.fileStream ) ;
                        i1++ ;
                    }
                }
            }
            else if( compareStr(
                         _info.NodeType,
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "" )
                     ) == 0 )
            {
                // Each ReadPointer reads a pointer record from the current stream position, and
                // the data it points at is read next, so the fields must be read in this order:
                // projection name, upper-left centre, lower-right centre, pixel size, units.
                _img.fileStream.Seek( _info.TargetEntry.Data, TSeekOrigin.soBeginning ) ;
                _info.Kind.ReadPointer( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.Kind.DataOffset ),
                    TSeekOrigin.soBeginning
                ) ;
                // The name and units arrays are sized from the pointer's item count before the
                // read, so a count of 0 gives empty arrays.
                Array.Resize(
                    ref _img.MapInfo.projName,
                    Math.Max( (int)( _info.Kind.ItemCount ), 0 )
                ) ;
                _img.fileStream.Read(
                    ref _img.MapInfo.projName,
                    (int)( _info.Kind.ItemCount )
                ) ;
                _info.Kind.ReadPointer( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.Kind.DataOffset ),
                    TSeekOrigin.soBeginning
                ) ;
                _img.MapInfo.upperLeftCenter.Read(
                    _img.fileStream
                ) ;
                _info.Kind.ReadPointer( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.Kind.DataOffset ),
                    TSeekOrigin.soBeginning
                ) ;
                _img.MapInfo.lowerRightCenter.Read(
                    _img.fileStream
                ) ;
                _info.Kind.ReadPointer( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.Kind.DataOffset ),
                    TSeekOrigin.soBeginning
                ) ;
                _img.MapInfo.pixelSize.Read(
                    _img.fileStream
                ) ;
                _info.Kind.ReadPointer( _img.fileStream ) ;
                _img.fileStream.Seek(
                    (Int64)( _info.Kind.DataOffset ),
                    TSeekOrigin.soBeginning
                ) ;
                Array.Resize(
                    ref _img.MapInfo.units,
                    Math.Max( (int)( _info.Kind.ItemCount ), 0 )
                ) ;
                _img.fileStream.Read(
                    ref _img.MapInfo.units,
                    (int)( _info.Kind.ItemCount )
                ) ;
            }
            else if( compareStr(
                         _info.NodeType,
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "" )
                     ) == 0 )
            {
                _img.fileStream.Seek( _info.TargetEntry.Data, TSeekOrigin.soBeginning ) ;
                // Statistics are stored per band at the node's version index, so BandStatistics
                // must already be large enough.
                _img.BandStatistics[_info.Version].Read( _img.fileStream ) ;
            }
            else if( compareStr(
                         _info.NodeType,
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode( "RQBkAHMAYwBfAFQAYQBiAGwAZQA=" )
                     ) == 0 )
            {
                // Only descriptor tables with the expected description are searched: the first
                // child entry is read, then the Next chain is followed until it reaches 0.
                if( compareStr(
                            _info.Description,
                            LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode(
                                "RABlAHMAYwByAGkAcAB0AG8AcgBfAFQAYQBiAGwAZQA="
                            )
                        ) == 0 )
                {
                    _img.fileStream.Seek(
                        (Int64)( _info.TargetEntry.Child ),
                        TSeekOrigin.soBeginning
                    ) ;
                    _info.Entry.Read( _img.fileStream ) ;
                    // Entry data types are compared on their first 32 characters; only column
                    // entries go to ReadColorColumn, which works from the entry now held in
                    // _info.Entry.
                    if( compareStr(
                                copyStr( _info.Entry.DataType, 32 ),
                                LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode(
                                    "RQBkAHMAYwBfAEMAbwBsAHUAbQBuAA=="
                                )
                            ) == 0 )
                    {
                        ReadColorColumn(
                            ref _info,
                            _img
                        ) ;
                    }
                    while( _info.Entry.Next != 0 )
                    {
                        _img.fileStream.Seek(
                            (Int64)( _info.Entry.Next ),
                            TSeekOrigin.soBeginning
                        ) ;
                        _info.Entry.Read( _img.fileStream ) ;
                        if( compareStr(
                                   copyStr( _info.Entry.DataType, 32 ),
                                   LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode(
                                       "RQBkAHMAYwBfAEMAbwBsAHUAbQBuAA=="
                                   )
                               ) == 0 )
                        {
                            ReadColorColumn(
                                ref _info,
                                _img
                            ) ;
                        }
                    }
                }
            }
            else if( compareStr(
                         _info.NodeType,
                         LorlaRel.NDK.EncodedTextReader.DecodeBase64Unicode(
                             "SQBtAGcARQB4AHQAZQByAG4AYQBsAFIAYQBzAHQAZQByAA=="
                         )
                     ) == 0 )
            {
                // External-raster branch: sets the flag and reads the 8-byte data start offset at
                // 22 bytes past the node's data.
                _img.UsesExternalLayout = true ;
                _img.fileStream.Seek(
                    (Int64)( _info.TargetEntry.Data + 22 ),
                    TSeekOrigin.soBeginning
                ) ;
                _img.fileStream.Read(
                    ref _img.DataBaseOffset,
                    8
                ) ;
            }
        } /* ProcessNode */

        /// <summary>
        /// Little-endian 32-bit read of four payload bytes from _startOffset, e.g. 10 02 00 00
        /// gives 16 + 2*256 = 528; the top byte is shifted by 24, so FF FF FF FF gives -1. The
        /// payload must hold four bytes from the offset.
        /// </summary>
        private static int ReadPayloadInt(
            [In] ref Payloads.BytePayload _imgRow ,
            [In] int _startOffset
        )
        {
            int i1        ;
            i1 = _imgRow.Data[_startOffset] + ( _imgRow.Data[_startOffset + 1] <<
                                               8 ) + ( _imgRow.Data[_startOffset + 2] <<
                                                       16 ) + ( _imgRow.Data[_startOffset + 3] << 24 ) ;
            return i1;
        } /* ReadPayloadInt */

        /// <summary>
        /// Same little-endian read as ReadPayloadInt, for the buffer type used by
        /// DecompressBlockShorts.
        /// </summary>
        private static int ReadBufferInt(
            [In] ref BufferRecords.ByteBuffer _imgRow ,
            [In] int _startOffset
        )
        {
            int i1        ;
            i1 = _imgRow.Data[_startOffset] + ( _imgRow.Data[_startOffset + 1] <<
                                               8 ) + ( _imgRow.Data[_startOffset + 2] <<
                                                       16 ) + ( _imgRow.Data[_startOffset + 3] << 24 ) ;
            return i1;
        } /* ReadBufferInt */

        /// <summary>
        /// Ordinal comparison with null treated as empty; callers test for 0, meaning equal.
        /// </summary>
        private static int compareStr(
            string _s1 ,
            string _s2
        )
        {
            return string.CompareOrdinal(
                       _s1 == null ? "" : _s1,
                       _s2 == null ? "" : _s2
                   ) ;
        } /* compareStr */

        /// <summary>
        /// Returns at most the first _count characters, or an empty string for null, so fixed-width
        /// names are compared by their leading part.
        /// </summary>
        private static string copyStr(
            string _s     ,
            int _count
        )
        {
            if( _s == null )
            {
                return "" ;
            }
            if( _s.Length > _count )
            {
                return _s.Substring( 0, _count ) ;
            }
            return _s ;
        } /* copyStr */

        /// <summary>
        /// Factory that builds this layer type; its parent link points at the generic pixel-layer
        /// factory.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class ImgLayerFactory : TGIS_LayerPixel.PixelLayerFactoryBase
        {
            public new static ImgLayerFactory Instance ;

            /// <summary>
            /// The shared instance is created once, when the class is first used.
            /// </summary>
            static ImgLayerFactory()
            {
                Instance = new ImgLayerFactory() ;
            }

            public ImgLayerFactory()
              : base()
            {
                // Records the layer type this factory builds and chains it to the pixel-layer
                // factory.
                FInstanceTypeHandle = typeof( TGIS_LayerIMG ).TypeHandle ;
                FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance ;
            }
            public override object CreateInstance()
            {

                // Each call returns a new layer with the constructor's defaults.
                object result = new TGIS_LayerIMG() ;
                return result;
            }
        }

    }
}
