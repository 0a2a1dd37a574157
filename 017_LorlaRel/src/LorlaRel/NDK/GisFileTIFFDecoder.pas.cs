/*
 * Decodes one row at a time from the compressed strips or tiles of a TIFF image into
 * decodeState.LineBuffer, for CCITT modified Huffman, CCITT Group 4, PackBits and JPEG data, and
 * prepares the LZW table state. DecodeState must be assigned first and SetUp called next; SetUp
 * sizes the run arrays, the bit-order table, the read buffer and the line buffer for the
 * compression in use. After that, one of the DecodeLine methods is called per row. The CCITT paths
 * share the bit-reader fields and the run-building fields across the run decoders, AddRun and
 * FinishLine, and RenderRunsToBuffer then paints those runs as bits. Strip bytes arrive through
 * LoadStripBuffer, which keeps the last strip read in unmanaged memory. Each decoder remembers the
 * current strip and row, so rows asked for in order continue from where the last call stopped
 * instead of restarting the strip.
 */
namespace LorlaRel.NDK
{

	using System;
	using System.ComponentModel;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Every decode call changes instance fields (bit cursor, runs, strip position), so one
	/// instance must not decode two rows at the same time.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTIFF")]
	public class TGIS_FileTIFFDecoder : IDisposable
	{
		/// <summary>
		/// Status codes of DecodeWhiteRun and DecodeBlackRun: the run ended normally, the input ran
		/// out, or a table entry of an unhandled kind was met.
		/// </summary>
		private const int RunTerminated = 0;

		private const int RunOutOfData = 1;

		private const int RunInvalid = 2;

		/// <summary>
		/// Index of the last code-table lookup, taken from the low bits of bitBuffer.
		/// </summary>
		internal int lookupIndex;
		
		/// <summary>
		/// Pixels of the current row accounted for so far, including lengths still held in
		/// pendingRun.
		/// </summary>
		internal int decodedPixels;
		
		/// <summary>
		/// Row width in pixels, set from RowPixels whenever a strip is restarted.
		/// </summary>
		internal int lineWidth;
		
		/// <summary>
		/// Bits not yet consumed, with the next bit in bit 0; ReadNextByte adds each new byte above
		/// the bitCount bits already held.
		/// </summary>
		internal UInt32 bitBuffer;
		
		internal int bitCount;
		
		/// <summary>
		/// Length gathered from accumulating table entries or 2D position jumps, waiting to be
		/// folded into the next run that AddRun records.
		/// </summary>
		internal int pendingRun;
		
		/// <summary>
		/// Cursor into the unmanaged strip buffer; readEnd lies one past the last byte of the
		/// strip.
		/// </summary>
		internal IntPtr readPointer;
		
		internal IntPtr readEnd;
		
		/// <summary>
		/// Array that receives the run lengths of the row being decoded. Even indexes become 0 bits
		/// and odd indexes become 1 bits when rendered. runCount is the next free slot.
		/// </summary>
		internal UInt32[] outputRuns;
		
		internal int runCount;
		
		internal UInt32[] currentRuns;
		
		/// <summary>
		/// Position on the reference row that the two-dimensional codes are measured from;
		/// SyncReferenceIndex moves it forward.
		/// </summary>
		internal int codingPosition;
		
		/// <summary>
		/// Runs of the previous row, used for 2D decoding, and the index of the next reference run
		/// to read.
		/// </summary>
		internal UInt32[] referenceRuns;
		
		internal int referenceIndex;
		
		/// <summary>
		/// 256-entry map that SetUp fills and that ReadNextByte applies to each input byte before
		/// it enters bitBuffer.
		/// </summary>
		internal System.Byte[] bitOrderTable;
		
		internal TGIS_FileTIFFDecodeState decodeState;
		
		internal TGIS_FileTIFFLZWDec lzwDecoder;
		
		/// <summary>
		/// Holds the JPEG tables followed by the current strip's bytes, and is fed to jpegDecoder.
		/// </summary>
		internal Elrevia.Vcl.TMemoryStream jpegStream;
		
		/// <summary>
		/// Last scale accepted through JpegScale; JpegDecodeLine applies it again after each strip
		/// reload.
		/// </summary>
		internal int jpegScale;
		
		internal TGIS_JPEGDecoder jpegDecoder;

		/// <summary>
		/// Makes a second Dispose call do nothing.
		/// </summary>
		protected internal bool Disposed_ = false;

		/// <summary>
		/// Forces the unit's static constructor to run first, so its code tables exist before any
		/// lookup here.
		/// </summary>
		static TGIS_FileTIFFDecoder()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTIFF).TypeHandle);
		}

		/// <summary>
		/// The bit-order table is only allocated here; its contents depend on FillOrder and are set
		/// by SetUp.
		/// </summary>
		public TGIS_FileTIFFDecoder()  : base()
		{
			bitOrderTable = new System.Byte[256];
			lzwDecoder.__Initialize__();
		}
		
		/// <summary>
		/// Returns a pointer to the byte at decodeState.Position inside the unmanaged read buffer.
		/// When MustRead is set and the range [StartOffset, StartOffset+TiffRawCC) is not already
		/// fully held, the strip is read again from the stream. For example, if the buffer holds
		/// offsets 1000..1499, a 200-byte strip at 1200 fits (1400 ≤ 1500), so nothing is read, and
		/// the result is ReadBuffer + (Position − 1000). When MustRead is false there is no check,
		/// so Position must already lie inside the buffered range.
		/// </summary>
		internal IntPtr LoadStripBuffer()
		{
			IntPtr result;
			if (decodeState.MustRead)
			{
				if ((decodeState.InBufferBytes == 0 || decodeState.StartOffset < decodeState.InBufferStart || (uint) ((int) decodeState.StartOffset + decodeState.TiffRawCC) > decodeState.InBufferStart + decodeState.InBufferBytes))
				{
					decodeState.TiffStream.Seek((System.Int64) decodeState.StartOffset, Elrevia.Vcl.TSeekOrigin.soBeginning);
					// The buffer only grows; the old block is freed before the larger one is
					// allocated, so at any time only ReadBuffer owns unmanaged memory.
					if (decodeState.ReadBufferSize < (uint) decodeState.TiffRawCC)
					{
						decodeState.ReadBufferSize = (uint) decodeState.TiffRawCC;
						if (decodeState.ReadBuffer != IntPtr.Zero)
							Marshal.FreeHGlobal(decodeState.ReadBuffer);

						decodeState.ReadBuffer = Marshal.AllocHGlobal((int) decodeState.ReadBufferSize);
					}
					int bufferSize = (int) decodeState.ReadBufferSize;
					if (bufferSize < 0)
						bufferSize = 0;
					// The stream reads into a managed staging array, and only TiffRawCC bytes are
					// then copied into unmanaged memory.
					System.Byte[] data = new System.Byte[bufferSize];
					decodeState.TiffStream.Read(ref data, decodeState.TiffRawCC);
					Marshal.Copy(data, 0, decodeState.ReadBuffer, decodeState.TiffRawCC);
					// Records which file range the buffer now holds, so later calls can reuse it
					// without reading again.
					decodeState.InBufferStart = decodeState.StartOffset;
					decodeState.InBufferBytes = (uint) decodeState.TiffRawCC;
				}
			}
			result = new IntPtr(decodeState.ReadBuffer.ToInt64() + (decodeState.Position - (int) decodeState.InBufferStart));
			return result;
		}

		/// <summary>
		/// Takes one byte at readPointer, maps it through bitOrderTable and places it above the
		/// held bits, so codes are consumed low bit first. For example, with bitCount 5 the mapped
		/// byte is shifted left by 5 and bitCount becomes 13. The caller must ensure readPointer
		/// &lt; readEnd.
		/// </summary>
		private void ReadNextByte()
		{
			int value = Marshal.ReadByte(readPointer);
			readPointer = new IntPtr(readPointer.ToInt64() + 1);
			bitBuffer |= ((UInt32) bitOrderTable[value] << bitCount);
			bitCount += 8;
		}

		/// <summary>
		/// Tops bitBuffer up to at least needed bits and reads at most two bytes; with needed ≤ 13
		/// two bytes are always enough. For example, bitCount 3 with needed 12 reads one byte (11
		/// bits) and then a second (19 bits). At the end of the data, any held bits are padded by
		/// raising bitCount to needed, and the padding comes from the zero bits left above them by
		/// earlier shifts. Returns false only when the input is exhausted and no bits remain.
		/// </summary>
		private bool EnsureBits(int needed)
		{
			if (bitCount < needed)
			{
				if (readPointer.ToInt64() >= readEnd.ToInt64())
				{
					if (bitCount == 0)
						return false;

					bitCount = needed;
				}
				else
				{
					ReadNextByte();
					if (bitCount < needed)
					{
						if (readPointer.ToInt64() >= readEnd.ToInt64())
							bitCount = needed;
						else
							ReadNextByte();
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Decodes one run from 12-bit lookups. Each lookup consumes the entry's own bit length.
		/// Entries of kind 9 or 11 add their value to pendingRun and decodedPixels and loop, and
		/// kind 7 closes the run through AddRun. For example, entries 64 then 5 give pendingRun 64,
		/// then AddRun(5) stores 69 and decodedPixels reaches 69. Any other kind returns RunInvalid
		/// with code holding that entry's value.
		/// </summary>
		private int DecodeWhiteRun(out ushort code)
		{
			while (true)
			{
				if (!EnsureBits(12))
				{
					code = 0;
					return RunOutOfData;
				}
				lookupIndex = (int) (bitBuffer & 4095);
				code = LorlaRel.NDK.Units.GisFileTIFF.rG4wInC14[lookupIndex];
				bitCount -= LorlaRel.NDK.Units.GisFileTIFF.pLa1hIEkv[lookupIndex];
				bitBuffer >>= LorlaRel.NDK.Units.GisFileTIFF.pLa1hIEkv[lookupIndex];
				switch (LorlaRel.NDK.Units.GisFileTIFF.euj[lookupIndex])
				{
					case 7:
						AddRun(code);
						return RunTerminated;

					case 9:
					case 11:
						decodedPixels += code;
						pendingRun += code;
						break;

					default:
						return RunInvalid;
				}
			}
		}

		/// <summary>
		/// Same scheme as DecodeWhiteRun with 13-bit lookups and separate tables; kind 8 closes the
		/// run, and kinds 10 and 11 accumulate.
		/// </summary>
		private int DecodeBlackRun(out ushort code)
		{
			while (true)
			{
				if (!EnsureBits(13))
				{
					code = 0;
					return RunOutOfData;
				}
				lookupIndex = (int) (bitBuffer & 8191);
				code = LorlaRel.NDK.Units.GisFileTIFF.ksGQwTO9O[lookupIndex];
				bitCount -= LorlaRel.NDK.Units.GisFileTIFF.MnZ9uFr2k[lookupIndex];
				bitBuffer >>= LorlaRel.NDK.Units.GisFileTIFF.MnZ9uFr2k[lookupIndex];
				System.Byte codeType = LorlaRel.NDK.Units.GisFileTIFF.CSNtgbkhA[lookupIndex];
				if (codeType == 8)
				{
					AddRun(code);
					return RunTerminated;
				}
				if (codeType == 10 || codeType == 11)
				{
					decodedPixels += code;
					pendingRun += code;
				}
				else
				{
					return RunInvalid;
				}
			}
		}
		
		/// <summary>
		/// Decodes one row coded in one dimension as alternating runs starting with the even-index
		/// colour, until decodedPixels reaches lineWidth. An invalid entry still records its value
		/// as a run before stopping. Returns true when decoding stopped for missing data or an
		/// invalid entry. FinishLine always runs, so the runs still sum to lineWidth.
		/// </summary>
		internal Boolean DecodeRuns()
		{
			ushort code;
			int status;
			bool failed = false;
			while (true)
			{
				status = DecodeWhiteRun(out code);
				if (status == RunInvalid)
					AddRun(code);
				if (status != RunTerminated)
				{
					failed = true;
					break;
				}
				if (decodedPixels >= lineWidth)
					break;

				status = DecodeBlackRun(out code);
				if (status == RunInvalid)
					AddRun(code);
				if (status != RunTerminated)
				{
					failed = true;
					break;
				}
				if (decodedPixels >= lineWidth)
					break;
			}
			FinishLine();
			return failed;
		}
		
		/// <summary>
		/// Decodes one row against referenceRuns with 7-bit mode lookups, until the row is full,
		/// the data ends or an unhandled kind stops it. Returns true only when bits ran out or a
		/// kind-12 entry was read; Group4DecodeLine uses this to decide whether the row becomes the
		/// next reference.
		/// </summary>
		internal Boolean DecodeTwoDimensionalRow()
		{
			ushort code;
			int status;
			bool failed = false;
			bool stopped = false;
			while (!failed && !stopped && decodedPixels < lineWidth)
			{
				if (!EnsureBits(7))
				{
					failed = true;
					break;
				}
				lookupIndex = (int) (bitBuffer & 127);
				code = LorlaRel.NDK.Units.GisFileTIFF.N3B2r9nMG[lookupIndex];
				bitCount -= LorlaRel.NDK.Units.GisFileTIFF.QuEZWrwk5[lookupIndex];
				bitBuffer >>= LorlaRel.NDK.Units.GisFileTIFF.QuEZWrwk5[lookupIndex];
				switch (LorlaRel.NDK.Units.GisFileTIFF.QbE6p0A7F[lookupIndex])
				{
					// Jumps past two reference runs without closing the current run. For example,
					// with decodedPixels 10, codingPosition 12 after the sync and next reference
					// runs 5 and 3, pendingRun grows by 7, decodedPixels becomes 17 and
					// codingPosition becomes 20.
					case 1:
						SyncReferenceIndex();
						codingPosition += (int) referenceRuns[referenceIndex];
						referenceIndex++;
						pendingRun = pendingRun + codingPosition - decodedPixels;
						decodedPixels = codingPosition;
						codingPosition += (int) referenceRuns[referenceIndex];
						referenceIndex++;
						break;

					case 2:
						// Reads two explicit runs; odd runCount means the next run is an odd-index
						// one, so the black tables are tried first.
						if ((runCount & 1) != 0)
						{
							status = DecodeBlackRun(out code);
							if (status == RunTerminated)
								status = DecodeWhiteRun(out code);
						}
						else
						{
							status = DecodeWhiteRun(out code);
							if (status == RunTerminated)
								status = DecodeBlackRun(out code);
						}
						if (status == RunOutOfData)
							failed = true;
						else if (status == RunInvalid)
							stopped = true;
						else
							SyncReferenceIndex();
						break;

					// Closes the run exactly at codingPosition; for example, decodedPixels 10 and
					// codingPosition 14 record 4 plus any pending length.
					case 3:
						SyncReferenceIndex();
						AddRun(codingPosition - decodedPixels);
						codingPosition += (int) referenceRuns[referenceIndex];
						referenceIndex++;
						break;

					// Closes the run code pixels to the right of codingPosition, for example 14 +
					// 2 − 10 = 6.
					case 4:
						SyncReferenceIndex();
						AddRun(codingPosition - decodedPixels + code);
						codingPosition += (int) referenceRuns[referenceIndex];
						referenceIndex++;
						break;

					// Closes the run code pixels to the left of codingPosition, then steps back
					// one reference run, because the next position to measure from may lie before
					// the current one.
					case 5:
						SyncReferenceIndex();
						AddRun(codingPosition - decodedPixels - code);
						if (referenceIndex > 0)
							referenceIndex--;

						codingPosition -= (int) referenceRuns[referenceIndex];
						break;

					case 6:
						// Fills the rest of the row with one run and ends the row.
						outputRuns[runCount] = (UInt32) (lineWidth - decodedPixels);
						runCount++;
						stopped = true;
						break;

					case 12:
						outputRuns[runCount] = (UInt32) (lineWidth - decodedPixels);
						runCount++;
						// Pulls in up to 5 more bits before marking the row as failed, after
						// writing the remaining width as a run.
						EnsureBits(5);
						failed = true;
						break;

					default:
						stopped = true;
						break;
				}
			}

			// If a length is still pending and does not reach the row end, one bit is looked at: a
			// 1 is consumed before the run is closed, and a 0 is left unread. FinishLine closes
			// any pending run either way.
			if (!failed && !stopped && pendingRun != 0)
			{
				bool addRun = true;
				if (pendingRun + decodedPixels < lineWidth)
				{
					if (!EnsureBits(1))
						failed = true;
					else if ((bitBuffer & 1) == 0)
						addRun = false;
					else
					{
						bitCount--;
						bitBuffer >>= 1;
					}
				}
				if (!failed && addRun)
					AddRun(0);
			}
			FinishLine();
			return failed;
		}
		
		/// <summary>
		/// Moves codingPosition ahead two reference runs at a time, which keeps the same colour
		/// parity, until it lies strictly right of decodedPixels or reaches lineWidth. For example,
		/// 5 with runs 4 and 2 and decodedPixels 8 becomes 11. It is skipped while runCount is 0,
		/// so the first element of a row uses the starting position. The loop relies on the
		/// zero-filled reference array to reach lineWidth.
		/// </summary>
		internal void SyncReferenceIndex()
		{
			if (runCount != 0)
			{
				while (codingPosition <= decodedPixels && codingPosition < lineWidth)
				{
					codingPosition = codingPosition + (int) referenceRuns[referenceIndex] + (int) referenceRuns[referenceIndex + 1];
					referenceIndex += 2;
				}
			}
		}

		/// <summary>
		/// Stores pendingRun + length as the next run, but advances decodedPixels only by length,
		/// because pending lengths were already counted when they were gathered.
		/// </summary>
		internal void AddRun(int length)
		{
			outputRuns[runCount] = (UInt32) (pendingRun + length);
			runCount++;
			decodedPixels += length;
			pendingRun = 0;
		}
		
		/// <summary>
		/// Makes the runs sum exactly to lineWidth. It closes any pending run and removes runs from
		/// the end while the total is too large. It then pads with a run that lands on an even
		/// index. For example, width 100 with runs 60,50 drops 50, adds 0 because runCount is odd,
		/// then adds 40, giving 60,0,40.
		/// </summary>
		internal void FinishLine()
		{
			if (pendingRun != 0)
			{
				AddRun(0);
			}
			if (decodedPixels != lineWidth)
			{
				while (decodedPixels > lineWidth && runCount > 0)
				{
					runCount--;
					decodedPixels -= (int) outputRuns[runCount];
				}
				if (decodedPixels < lineWidth)
				{
					if (decodedPixels < 0)
					{
						decodedPixels = 0;
					}
					if ((runCount & 1) != 0)
					{
						AddRun(0);
					}
					AddRun(lineWidth - decodedPixels);
				}
				else if (decodedPixels > lineWidth)
				{
					AddRun(lineWidth);
					AddRun(0);
				}
			}
		}

		/// <summary>
		/// Paints run pairs into buffer with the first pixel in the top bit of each byte: even runs
		/// clear bits and odd runs set bits. A run that passes the width is cut to fit, and the cut
		/// length is written back into runs. An odd count is padded with a zero run in targetRuns,
		/// which callers pass as the same array as runs.
		/// </summary>
		internal void RenderRunsToBuffer(ref System.Byte[] buffer, ref UInt32[] runs, ref UInt32[] targetRuns, ref int count, [In] UInt32 width)
		{
			UInt32 length;
			int index = 0;
			if ((count & 1) == 1)
			{
				targetRuns[count] = 0;
				count = count + 1;
			}
			UInt32 position = 0;
			int bytePos;
			System.Byte[] target = buffer;
			for (; index < count; index += 2)
			{
				length = runs[index];
				if (((ulong) position + length > width) || (length > width))
				{
					runs[index] = width - position;
					length = runs[index];
				}

				int fill;
				UInt32 bitPos;
				int fullBytes;

				if (length != 0)
				{
					target = buffer;
					bytePos = (int) (position >> 3);
					bitPos = position & 7;
					// Splits a run that crosses byte boundaries into head bits, whole bytes and
					// tail bits. For example, clearing 10 pixels from position 5 keeps the top 5
					// bits of the first byte (255 << 3), then clears the top 7 bits of the next
					// byte (255 >> 7 keeps 1).
					if (length > 8 - bitPos)
					{
						if (bitPos != 0)
						{
							target[bytePos] = (System.Byte) (target[bytePos] & (255 << (8 - (int) bitPos)));
							bytePos++;
							length -= 8 - bitPos;
						}
						fullBytes = (int) (length >> 3);
						if (fullBytes > 0)
						{
							for (fill = 0; fill < fullBytes; fill++)
								target[bytePos + fill] = 0;
							bytePos += fullBytes;
							length &= 7;
						}
						if (length != 0)
						{
							target[bytePos] = (System.Byte) (target[bytePos] & (255 >> (int) length));
						}
					}
					else
					{
						// A run that fits within the current byte uses the mask for its length
						// from the mask table, shifted right by bitPos.
						target[bytePos] = (System.Byte) (target[bytePos] & ~(Imaging.Tiff.BitMaskTable.Masks[(int) length] >> (int) bitPos));
					}
					position += runs[index];
				}

				length = runs[index + 1];
				if (((ulong) position + length > width) || (length > width))
				{
					runs[index + 1] = width - position;
					length = runs[index + 1];
				}
				if (length != 0)
				{
					target = buffer;
					bytePos = (int) (position >> 3);
					bitPos = position & 7;
					if (length > 8 - bitPos)
					{
						if (bitPos != 0)
						{
							target[bytePos] |= (System.Byte) (255 >> (int) bitPos);
							bytePos++;
							length -= 8 - bitPos;
						}
						fullBytes = (int) (length >> 3);
						if (fullBytes > 0)
						{
							for (fill = 0; fill < fullBytes; fill++)
								target[bytePos + fill] = 255;
							bytePos += fullBytes;
							length &= 7;
						}
						if (length != 0)
						{
							// Only the low byte of 65280 >> length survives the cast, so the top
							// length bits are set; for example, length 3 gives 0xE0.
							target[bytePos] |= (System.Byte) (65280 >> (int) length);
						}
					}
					else
					{
						target[bytePos] = (System.Byte) (target[bytePos] | (Imaging.Tiff.BitMaskTable.Masks[(int) length] >> (int) bitPos));
					}
					position += runs[index + 1];
				}
			}
		}

		/// <summary>
		/// Releases data of the string entries from 256 up to STableSize whose Dim exceeds 8, keeps
		/// the 256 single-byte entries, and then empties the table.
		/// </summary>
		internal void ClearLzwStringTable()
		{
			for (int index = 256; index < lzwDecoder.STableSize; index++)
			{
				if (lzwDecoder.STable[index].Dim > 8)
				{
					lzwDecoder.STable[index].Data = null;
				}
			}
			lzwDecoder.STableSize = 0;
		}
		
		/// <summary>
		/// The 258 starting entries are the 256 byte values plus the two reserved TIFF LZW codes,
		/// and codes start 9 bits wide.
		/// </summary>
		internal void ResetLzwTable()
		{
			ClearLzwStringTable();
			lzwDecoder.STableSize = 258;
			lzwDecoder.fDimCode = 9;
		}
		
		/// <summary>
		/// Frees the unmanaged read buffer and drops the arrays; JPEG objects are released through
		/// FreeObject, and the fields take back whatever reference it leaves.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				decodeState.LineBuffer = null;
				if (decodeState.ReadBuffer != IntPtr.Zero)
					Marshal.FreeHGlobal(decodeState.ReadBuffer);

				decodeState.ReadBuffer = IntPtr.Zero;
				if (decodeState.CurRuns != null)
				{
					decodeState.CurRuns = null;
				}
				if (decodeState.RefRuns != null)
				{
					decodeState.RefRuns = null;
				}
				if (decodeState.PackLineTable != null)
				{
					decodeState.PackLineTable = null;
				}
				if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
				{
					ClearLzwStringTable();
				}
				if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeJPEG)
				{
					object decoder = jpegDecoder;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref decoder);
					jpegDecoder = decoder as TGIS_JPEGDecoder;
					object stream = jpegStream;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref stream);
					jpegStream = stream as Elrevia.Vcl.TMemoryStream;
				}
				Disposed_ = true;
			}
		}

		/// <summary>
		/// Negative sizes become 0; Array.Resize keeps the existing elements up to the new size,
		/// and creates a new array when source is null.
		/// </summary>
		private static T[] ResizeArray<T>(T[] source, int size)
		{
			if (size < 0)
				size = 0;
			Array.Resize(ref source, size);
			return source;
		}
		
		/// <summary>
		/// Prepares buffers for decodeState.Compression, so Compression, RowPixels, RowBytes,
		/// FillOrder, ReadBufferSize and TotalRowsNo must be set before the call. CCITT run arrays
		/// hold (RowPixels+2)*4 entries, for example 6920 for 1728 pixels.
		/// </summary>
		public void SetUp()
		{
			int index, tablesLength, tablesStart;
			
			if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeCCITTHuffmanRLE)
			{
				decodeState.RefRuns = ResizeArray(decodeState.RefRuns, (int) ((decodeState.RowPixels + 2u) << 2));
				decodeState.CurRuns = ResizeArray(decodeState.CurRuns, (int) ((decodeState.RowPixels + 2u) << 2));
				// FillOrder 2 passes bytes through unchanged; any other value maps each byte
				// through the unit's table.
				if (decodeState.FillOrder == 2)
				{
					for (index = 0; index < 256; index++)
						bitOrderTable[index] = (System.Byte) index;
				}
				else
				{
					for (index = 0; index < 256; index++)
						bitOrderTable[index] = LorlaRel.NDK.Units.GisFileTIFF.KcHe9940f[index];
				}
			}
			else if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeCCITTFaxGroup4)
			{
				decodeState.RefRuns = ResizeArray(decodeState.RefRuns, (int) ((decodeState.RowPixels + 2u) << 2));
				decodeState.CurRuns = ResizeArray(decodeState.CurRuns, (int) ((decodeState.RowPixels + 2u) << 2));
				if (decodeState.FillOrder == 2)
				{
					for (index = 0; index < 256; index++)
						bitOrderTable[index] = (System.Byte) index;
				}
				else
				{
					for (index = 0; index < 256; index++)
						bitOrderTable[index] = LorlaRel.NDK.Units.GisFileTIFF.KcHe9940f[index];
				}
			}
			else if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
			{
				lzwDecoder.fLineSize = (int) decodeState.RowBytes;
				lzwDecoder.fNextCode = 0;
				ResetLzwTable();
				lzwDecoder.OldCode = 4096;
				lzwDecoder.fWPos = 0;
				lzwDecoder.Aborting = false;
			}
			else if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypePackBits)
			{
				decodeState.PackLineTable = ResizeArray(decodeState.PackLineTable, decodeState.TotalRowsNo + 1);
				ResetPackLineTable();
			}
			else if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeJPEG)
			{
				jpegStream = new Elrevia.Vcl.TMemoryStream();
				if (decodeState.jpegTables != null)
				{
					System.Byte[] tables = decodeState.jpegTables;
					tablesLength = (tables != null ? tables.Length : 0);
					tablesStart = 0;
					jpegStream.Seek(0L, Elrevia.Vcl.TSeekOrigin.soBeginning);
					// The last two bytes of the tables are left out, and JpegDecodeLine skips the
					// first two bytes of each strip, so the strip is joined at offset tablesLength
					// − 2.
					jpegStream.Write(decodeState.jpegTables, tablesStart, tablesLength - 2);
				}
				jpegDecoder = new TGIS_JPEGDecoder();
			}
			// The read buffer starts at ReadBufferSize; LoadStripBuffer grows it when a strip is
			// larger.
			decodeState.ReadBuffer = Marshal.AllocHGlobal((int) decodeState.ReadBufferSize);
			if (decodeState.Compression == TGIS_CompressionType.gisCompressionTypeLZW)
			{
				// LZW gets room for 50 rows; every other compression gets a single row.
				decodeState.LineBuffer = ResizeArray(decodeState.LineBuffer, (int) (decodeState.RowBytes * 50u));
			}
			else
			{
				decodeState.LineBuffer = ResizeArray(decodeState.LineBuffer, (int) decodeState.RowBytes);
			}
		}
		
		/// <summary>
		/// A LineOffset of 0 marks a row whose start in the file is not known yet, so
		/// PackBitsDecodeLine scans for it.
		/// </summary>
		public void ResetPackLineTable()
		{
			int index;
			int lastIndex = decodeState.TotalRowsNo;
			for (index = 0; index <= lastIndex; index++)
			{
				decodeState.PackLineTable[index].LineOffset = 0;
				decodeState.PackLineTable[index].StripNo = 0;
			}
		}
		
		/// <summary>
		/// Maps the row to a strip and a row within it; for example, RowsPerStrip 16 and row 37
		/// give strip 2, row 5. If that strip is the loaded one (same offset) and the row is not
		/// behind the cursor, decoding continues from the current bits. Otherwise the strip
		/// restarts with a reference row of one full-width run. Earlier rows are decoded only to
		/// advance the bit cursor. Always returns 1.
		/// </summary>
		public int HuffmanRLEDecodeLine([In] int _linenr)
		{
			int index;
			bool lineReady;
			int stripLine, lastIndex;
			int result = 1;
			
			lineReady = false;
			decodeState.MustRead = true;
			UInt32 strip;
			bool restart = true;
			strip = (UInt32) _linenr / decodeState.RowsPerStrip;
			stripLine = _linenr % (int) decodeState.RowsPerStrip;
			if (decodeState.StripList[(int) strip].StripOffsets == decodeState.StartOffset)
			{
				decodeState.MustRead = false;
				if (decodeState.CurStripLine <= stripLine)
				{
					restart = false;
					if (decodeState.CurStripLine == stripLine)
					{
						lineReady = true;
					}
				}
			}
			if (decodeState.MustRead)
			{
				decodeState.CurStrip = strip;
				decodeState.StartOffset = decodeState.StripList[(int) strip].StripOffsets;
				decodeState.TiffRawCC = (int) decodeState.StripList[(int) strip].StripByteCounts;
			}
			// Restart state: CurStripLine −1 means no row of this strip has been decoded yet.
			if (restart)
			{
				decodeState.CurStripLine = -1;
				decodeState.Bit = 0;
				decodeState.Data = 0;
				decodeState.RefRuns[0] = decodeState.RowPixels;
				UInt32[] refRuns = decodeState.RefRuns;
				lastIndex = (refRuns != null ? refRuns.Length : 0) - 1;
				for (index = 1; index <= lastIndex; index++)
				{
					decodeState.RefRuns[index] = 0;
				}
				bitBuffer = decodeState.Data;
				bitCount = decodeState.Bit;
				decodeState.Position = (int) decodeState.StartOffset;
				readPointer = LoadStripBuffer();
				readEnd = new IntPtr(readPointer.ToInt64() + decodeState.TiffRawCC);
				lineWidth = (int) decodeState.RowPixels;
			}
			currentRuns = decodeState.CurRuns;
			while (!lineReady)
			{
				decodedPixels = 0;
				pendingRun = 0;
				outputRuns = currentRuns;
				runCount = 0;
				referenceRuns = decodeState.RefRuns;
				referenceIndex = 0;
				DecodeRuns();
				decodeState.CurStripLine++;
				if (decodeState.CurStripLine == stripLine)
				{
					lineReady = true;
					// Only the requested row is painted into LineBuffer; rows before it leave the
					// buffer untouched.
					RenderRunsToBuffer(ref decodeState.LineBuffer, ref currentRuns, ref outputRuns, ref runCount, (UInt32) lineWidth);
				}
				// Drops the bits short of a byte boundary so the next row starts on a new byte;
				// for example, bitCount 11 drops 3 bits and leaves 8.
				index = bitCount - (bitCount & ~7);
				bitCount -= index;
				bitBuffer >>= index;
			}
			return result;
		}
		
		/// <summary>
		/// Uses the same strip and row selection as HuffmanRLEDecodeLine, but each row is decoded
		/// against the previous row's runs. A row that decodes without failure gets a trailing zero
		/// run, and then CurRuns and RefRuns swap arrays so it becomes the next reference. A failed
		/// row leaves the reference unchanged. Always returns 1.
		/// </summary>
		public int Group4DecodeLine([In] int _linenr)
		{
			bool lineReady;
			int stripLine, lastIndex, index;
			int result = 1;
			
			lineReady = false;
			decodeState.MustRead = true;
			UInt32[] swapRuns;
			UInt32 strip;
			bool restart = true;
			swapRuns = null;
			strip = (UInt32) _linenr / decodeState.RowsPerStrip;
			stripLine = _linenr % (int) decodeState.RowsPerStrip;
			if (decodeState.StripList[(int) strip].StripOffsets == decodeState.StartOffset)
			{
				decodeState.MustRead = false;
				if (decodeState.CurStripLine <= stripLine)
				{
					restart = false;
					if (decodeState.CurStripLine == stripLine)
					{
						lineReady = true;
					}
				}
			}
			if (decodeState.MustRead)
			{
				decodeState.CurStrip = strip;
				decodeState.StartOffset = decodeState.StripList[(int) strip].StripOffsets;
				decodeState.TiffRawCC = (int) decodeState.StripList[(int) strip].StripByteCounts;
			}
			if (restart)
			{
				decodeState.CurStripLine = -1;
				decodeState.Bit = 0;
				decodeState.Data = 0;
				decodeState.RefRuns[0] = decodeState.RowPixels;
				UInt32[] refRuns = decodeState.RefRuns;
				lastIndex = (refRuns != null ? refRuns.Length : 0) - 1;
				for (index = 1; index <= lastIndex; index++)
				{
					decodeState.RefRuns[index] = 0;
				}
				bitBuffer = decodeState.Data;
				bitCount = decodeState.Bit;
				decodeState.Position = (int) decodeState.StartOffset;
				readPointer = LoadStripBuffer();
				readEnd = new IntPtr(readPointer.ToInt64() + decodeState.TiffRawCC);
				lineWidth = (int) decodeState.RowPixels;
			}
			while (!lineReady)
			{
				decodedPixels = 0;
				pendingRun = 0;
				currentRuns = decodeState.CurRuns;
				outputRuns = currentRuns;
				runCount = 0;
				referenceRuns = decodeState.RefRuns;
				referenceIndex = 0;
				// The first reference run gives the starting position to measure from; after a
				// restart this is the full width.
				codingPosition = (int) referenceRuns[referenceIndex];
				referenceIndex++;
				if (!DecodeTwoDimensionalRow())
				{
					AddRun(0);
					swapRuns = decodeState.CurRuns;
					decodeState.CurRuns = decodeState.RefRuns;
					decodeState.RefRuns = swapRuns;
				}
				decodeState.CurStripLine++;
				if (decodeState.CurStripLine == stripLine)
				{
					lineReady = true;
					// currentRuns was captured before the swap, so it still points at the row just
					// decoded.
					RenderRunsToBuffer(ref decodeState.LineBuffer, ref currentRuns, ref outputRuns, ref runCount, (UInt32) lineWidth);
				}
			}
			return result;
		}

		/// <summary>
		/// Decodes a PackBits row, taking a strip from the row number or, when _tilenr is given,
		/// using that tile with _linenr as the row inside it. PackLineTable caches the file offset
		/// where each row starts, so a later request can jump straight there; otherwise the scan
		/// starts at the strip start or after the current row. Always returns 1.
		/// </summary>
		public int PackBitsDecodeLine([In] int _linenr, [In] [DefaultParameterValue(-1)] int _tilenr)
		{
			int count;
			UInt32 offset, lineBytes;
			bool found;
			int result = 1;
			found = false;
			decodeState.MustRead = true;
			int fillIndex, nextLine, value;
			IntPtr source;
			System.Byte[] target = decodeState.LineBuffer;
			int targetPos = 0;
			int pixelCount;
			System.Byte swap;
			UInt32 strip;
			int stripLine;
			if (_tilenr == -1)
			{
				strip = (UInt32) _linenr / decodeState.RowsPerStrip;
				stripLine = _linenr % (int) decodeState.RowsPerStrip;
			}
			else
			{
				strip = (UInt32) _tilenr;
				stripLine = _linenr;
			}
			// The same row of the same strip is already in LineBuffer.
			if (decodeState.CurStrip == strip)
			{
				if (decodeState.CurStripLine == stripLine)
				{
					return result;
				}
				if (decodeState.PackLineTable[_linenr].LineOffset != 0)
				{
					decodeState.MustRead = false;
				}
			}
			decodeState.TiffRawCC = (int) decodeState.StripList[(int) strip].StripByteCounts;
			int lineIndex;
			if (decodeState.PackLineTable[_linenr].LineOffset == 0 || decodeState.PackLineTable[_linenr].StripNo != strip)
			{
				offset = decodeState.StripList[(int) strip].StripOffsets;
				decodeState.StartOffset = offset;
				if (_tilenr != -1)
				{
					lineIndex = 0;
				}
				else
				{
					lineIndex = (int) (strip * decodeState.RowsPerStrip);
				}
				nextLine = lineIndex + decodeState.CurStripLine + 1;
				// Resumes from the row after the current one when its start is already known,
				// instead of rescanning from the strip start.
				if (decodeState.CurStripLine >= 0 && decodeState.CurStrip == strip &&
				    decodeState.PackLineTable[nextLine].LineOffset != 0)
				{
					lineIndex = nextLine;
					offset = decodeState.PackLineTable[lineIndex].LineOffset;
				}
				if (lineIndex == _linenr)
				{
					found = true;
				}
				decodeState.PackLineTable[lineIndex].LineOffset = offset;
				decodeState.PackLineTable[lineIndex].StripNo = strip;
				decodeState.Position = (int) offset;
				decodeState.TiffRawCP = LoadStripBuffer();
			}
			else
			{
				lineIndex = _linenr;
				found = true;
				offset = decodeState.PackLineTable[_linenr].LineOffset;
				decodeState.StartOffset = decodeState.StripList[(int) strip].StripOffsets;
				decodeState.Position = (int) offset;
				decodeState.TiffRawCP = LoadStripBuffer();
			}
			source = decodeState.TiffRawCP;
			// sourceEnd is the end of the strip in memory: offset is the file position matching
			// source, so StartOffset + TiffRawCC − offset bytes remain.
			long sourceEnd = source.ToInt64() + ((long) decodeState.StartOffset + decodeState.TiffRawCC - (long) offset);
			lineBytes = 0;
			bool finished = false;
			while (!finished)
			{
				if (source.ToInt64() >= sourceEnd)
				{
					break;
				}
				count = Marshal.ReadByte(source);
				source = new IntPtr(source.ToInt64() + 1);
				offset++;
				// A control byte of 128..255 is read as negative: −1..−127 repeats the next byte 1
				// − n times (0xFD gives 4), 0..127 copies n + 1 literal bytes, and −128 is
				// skipped.
				if (count >= 128)
				{
					count -= 256;
				}
				if (count < 0)
				{
					if (count == -128)
					{
						continue;
					}
					count = 1 - count;
					lineBytes += (UInt32) count;
					if (source.ToInt64() >= sourceEnd)
					{
						break;
					}
					value = Marshal.ReadByte(source);
					source = new IntPtr(source.ToInt64() + 1);
					offset++;
					if (!found)
					{
						// While skipping rows, a run that passes a row end carries its surplus
						// into the next row; for example, RowBytes 10, 7 bytes held and a repeat
						// of 5 leaves 2 bytes counted for the next row.
						if (lineBytes > decodeState.RowBytes)
						{
							if (lineIndex + 1 == _linenr)
							{
								found = true;
							}
							count = (int) (lineBytes - decodeState.RowBytes);
							lineBytes = (UInt32) count;
							lineIndex++;
						}
					}
					else if (lineBytes > decodeState.RowBytes)
					{
						// In the wanted row, a run is cut to the bytes that still fit.
						count -= (int) (lineBytes - decodeState.RowBytes);
					}
					if (found)
					{
						for (fillIndex = 0; fillIndex < count; fillIndex++)
						{
							target[targetPos + fillIndex] = (System.Byte) value;
						}
						targetPos += count;
					}
				}
				else
				{
					count++;
					lineBytes += (UInt32) count;
					if (!found)
					{
						if (lineBytes > decodeState.RowBytes)
						{
							if (lineIndex + 1 == _linenr)
							{
								found = true;
							}
							count = (int) (lineBytes - decodeState.RowBytes);
							lineBytes = (UInt32) count;
							lineIndex++;
						}
					}
					else if (lineBytes > decodeState.RowBytes)
					{
						count -= (int) (lineBytes - decodeState.RowBytes);
					}
					if (found)
					{
						if (source.ToInt64() + count > sourceEnd)
						{
							break;
						}
						Marshal.Copy(source, target, targetPos, count);
						targetPos += count;
					}
					source = new IntPtr(source.ToInt64() + count);
					offset += (UInt32) count;
				}
				// A row that ends exactly records the current offset as the start of the next row,
				// so later calls can jump straight to it.
				if (lineBytes == decodeState.RowBytes)
				{
					lineIndex++;
					decodeState.PackLineTable[lineIndex].LineOffset = offset;
					decodeState.PackLineTable[lineIndex].StripNo = strip;
					if (found)
					{
						finished = true;
					}
					else
					{
						lineBytes = 0;
						if (lineIndex == _linenr)
						{
							found = true;
						}
					}
				}
				else if (lineBytes > decodeState.RowBytes)
				{
					finished = true;
				}
			}
			decodeState.CurStripLine = stripLine;
			decodeState.CurStrip = strip;
			// For 3-byte pixels, byte 0 and byte 2 of every pixel in the decoded bytes are swapped
			// in place.
			if (decodeState.RowBytes == 3 * decodeState.RowPixels)
			{
				pixelCount = (int) (lineBytes / 3);
				offset = 0;
				for (fillIndex = 0; fillIndex < pixelCount; fillIndex++)
				{
					swap = decodeState.LineBuffer[(int) offset];
					decodeState.LineBuffer[(int) offset] = decodeState.LineBuffer[(int) offset + 2];
					decodeState.LineBuffer[(int) offset + 2] = swap;
					offset += 3;
				}
			}
			return result;
		}
		
		/// <summary>
		/// Reloads the JPEG stream only when the strip differs or no row of it has been decoded
		/// (CurStripLine −1). The decoder is then initialized again and the stored scale applied.
		/// It then decodes the requested row into LineBuffer, with the pixel count at 3 bytes per
		/// pixel reduced by the scale and rounded up. For example, RowBytes 3000 gives 1000 pixels,
		/// and scale 4 gives (1000+3)/4 = 250. Always returns 1.
		/// </summary>
		public int JpegDecodeLine([In] int _linenr, [In] [DefaultParameterValue(-1)] int _tilenr)
		{
			System.UInt32 strip;
			int stripLine, pixels, scale;
			int result = 1;
			decodeState.MustRead = true;
			if (_tilenr == -1)
			{
				strip = (UInt32) _linenr / decodeState.RowsPerStrip;
				stripLine = _linenr % (int) decodeState.RowsPerStrip;
			}
			else
			{
				strip = (UInt32) _tilenr;
				stripLine = _linenr;
			}
			if (decodeState.CurStrip == strip)
			{
				if (decodeState.CurStripLine == stripLine)
				{
					return result;
				}
				if (decodeState.CurStripLine != -1)
				{
					decodeState.MustRead = false;
				}
			}
			if (decodeState.MustRead)
			{
				if (decodeState.jpegTables != null)
				{
					int tablesLength;
					System.Byte[] tables = decodeState.jpegTables;
					tablesLength = (tables != null ? tables.Length : 0);
					// With tables, the strip minus its first two bytes is written after the
					// tables, overwriting their last two bytes.
					jpegStream.Seek((System.Int64) (tablesLength - 2), Elrevia.Vcl.TSeekOrigin.soBeginning);
					decodeState.TiffStream.Seek((System.Int64) (decodeState.StripList[(int) strip].StripOffsets + 2u), Elrevia.Vcl.TSeekOrigin.soBeginning);
					jpegStream.CopyFrom(decodeState.TiffStream, (System.Int64) (decodeState.StripList[(int) strip].StripByteCounts - 2u));
				}
				else
				{
					jpegStream.Seek(0L, Elrevia.Vcl.TSeekOrigin.soBeginning);
					decodeState.TiffStream.Seek((System.Int64) decodeState.StripList[(int) strip].StripOffsets, Elrevia.Vcl.TSeekOrigin.soBeginning);
					jpegStream.CopyFrom(decodeState.TiffStream, (System.Int64) decodeState.StripList[(int) strip].StripByteCounts);
				}
				jpegStream.Seek(0L, Elrevia.Vcl.TSeekOrigin.soBeginning);
				jpegDecoder.LoadFromStream(jpegStream);
				if (jpegDecoder.JpegInitialized)
				{
					jpegDecoder.Reinitialize(TGIS_LayerDormantMode.gisLayerDormantStandard);
				}
				else
				{
					jpegDecoder.Initialize(TGIS_LayerDormantMode.gisLayerDormantStandard);
				}
				jpegDecoder.Scale = jpegScale;
			}
			decodeState.CurStripLine = stripLine;
			decodeState.CurStrip = strip;
			pixels = (int) (decodeState.RowBytes / 3);
			scale = jpegDecoder.Scale;
			if (scale > 1)
			{
				pixels = (pixels + scale - 1) / scale;
			}
			jpegDecoder.DecodeLine(decodeState.LineBuffer, stripLine, 0, pixels);
			return result;
		}
		
		/// <summary>
		/// Stores the scale the decoder reports back rather than the argument, so jpegScale matches
		/// what the decoder accepted; jpegDecoder must exist, which SetUp ensures for JPEG.
		/// </summary>
		public int JpegScale([In] int _scale)
		{
			jpegDecoder.Scale = _scale;
			int result = jpegDecoder.Scale;
			jpegScale = result;
			return result;
		}
		
		public void ComponentsJpeg([In] int _componentsJpeg)
		{
			jpegDecoder.ComponentsJpeg = _componentsJpeg;
		}

		[Browsable(false)]
		public TGIS_FileTIFFDecodeState DecodeState
		{
			get
			{
				return decodeState;
			}
			
			set
			{
				decodeState = value;
			}
		}

		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}

		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		/// <summary>
		/// The static class-level members below take a metaclass and forward to the shared object
		/// helper.
		/// </summary>
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.String ClassName(TGIS_FileTIFFDecoder.DecoderMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Boolean ClassNameIs(TGIS_FileTIFFDecoder.DecoderMetaclass Self, [In] System.String Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TGIS_FileTIFFDecoder.DecoderMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Type ClassInfo(TGIS_FileTIFFDecoder.DecoderMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Boolean InheritsFrom(TGIS_FileTIFFDecoder.DecoderMetaclass Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo MethodAddress(TGIS_FileTIFFDecoder.DecoderMetaclass Self, [In] System.String AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.String MethodName(TGIS_FileTIFFDecoder.DecoderMetaclass Self, System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		
		public System.Object FieldAddress([In] System.String AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}

		public void Dispatch(ref System.Object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}

		/// <summary>
		/// Reads the next fDimCode-bit code, high bit first, from fComp. It loads four bytes
		/// big-endian at byte fNextCode/8, shifts out the bits already used, and keeps the top
		/// fDimCode bits. For example, fNextCode 13 and width 9 read from byte 1, shift left 5, and
		/// advance fNextCode to 22. fComp needs four readable bytes from that byte.
		/// </summary>
		private static int ReadLzwCode([In] ref Imaging.Tiff.LzwBitReader reader, [In] TGIS_FileTIFFDecoder decoder)
		{
			int bytePos = (int) ((uint) decoder.lzwDecoder.fNextCode >> 3);
			int code;
			int byte0 = Marshal.ReadByte(decoder.lzwDecoder.fComp, bytePos);
			int byte1 = Marshal.ReadByte(decoder.lzwDecoder.fComp, bytePos + 1);
			int byte2 = Marshal.ReadByte(decoder.lzwDecoder.fComp, bytePos + 2);
			int byte3 = Marshal.ReadByte(decoder.lzwDecoder.fComp, bytePos + 3);
			code = (byte0 << 24) + (byte1 << 16) + (byte2 << 8) + byte3;
			code = (int) ((uint) (code << (decoder.lzwDecoder.fNextCode % 8)) >> (32 - decoder.lzwDecoder.fDimCode));
			decoder.lzwDecoder.fNextCode = decoder.lzwDecoder.fNextCode + decoder.lzwDecoder.fDimCode;
			reader.alj = (UInt32) bytePos;
			return code;
		}

		/// <summary>
		/// Class reference for the decoder: Instance is built once, which also runs the decoder's
		/// static constructor, and CreateInstance returns a new decoder.
		/// </summary>
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class DecoderMetaclass : Elrevia.Delphi.ClassRef
		{
			public static TGIS_FileTIFFDecoder.DecoderMetaclass Instance;
			
			public DecoderMetaclass() : base()
			{
				FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_FileTIFFDecoder).TypeHandle;
			}

			static DecoderMetaclass()
			{
				Instance = new TGIS_FileTIFFDecoder.DecoderMetaclass();
				RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TGIS_FileTIFFDecoder).TypeHandle);
			}
			
			public virtual System.Object CreateInstance()
			{
				System.Object result = new LorlaRel.NDK.TGIS_FileTIFFDecoder();
				return result;
			}
		}
	
	}
}
