/*
 * Decodes baseline and progressive JPEG streams read from a TStream into an interleaved sample
 * buffer, and serves pixel rows as blue, green, red bytes, optionally downscaled by 2, 4 or 8.
 * ResetDecoder parses markers up to the frame header, which sizes every buffer. ReadPixelRows maps
 * a requested row to a band. When that band is missing, it either calls InitializeDecoder, which
 * parses the remaining tables and, for progressive files, decodes every scan, or calls
 * DecodeScanRows, which decodes one MCU row of a baseline scan. Entropy decoding shares bit-buffer
 * state in State, uses Huffman lookup arrays indexed by the next 16 bits, and keeps per-band
 * restart records so decoding can resume mid-stream. Each block goes through DequantizeBlock, the
 * IDCT delegate chosen by SetScale and the sample writer for the frame's sampling layout, and
 * ReadPixelRows then converts the result to color.
 */
using System;
using App.Imaging;

namespace Imaging.Jpeg
{
	/// <summary>
	/// All state lives in fields shared across the methods, so call order matters: ReadFrameHeader
	/// must run before any decode, because it allocates the band, coefficient and restart arrays
	/// that later methods index.
	/// </summary>
	internal class JpegDecoder : System.IDisposable
	{
		/// <summary>
		/// Downscale step of 1, 2, 4 or 8, set by SetScale. ReadPixelRows advances the source by
		/// this many pixels per output pixel, and RowState records it per band.
		/// </summary>
		protected internal int ScaleValue = 0;
		
		/// <summary>
		/// Parser and bit-reader state used by every method: frame geometry, sampling factors,
		/// table selectors, DC predictors, the 32-bit bit buffer and its bit count, and the
		/// end-of-band run.
		/// </summary>
		protected internal Internals.JpegDecoderState State;
		
		/// <summary>
		/// Chooses the output conversion for three-byte pixels in ReadPixelRows: 0 converts YCbCr
		/// to RGB, 2 reads the stored bytes as red, green, blue, and any other value reads them as
		/// blue, green, red.
		/// </summary>
		protected internal int ColorMode = 0;
		
		/// <summary>
		/// 64-entry workspace in natural row-major order. DequantizeBlock fills it from
		/// zigzag-ordered samples, and the IDCT row pass overwrites it in place before the column
		/// pass reads it.
		/// </summary>
		protected internal int[] Coefficients;
		
		/// <summary>
		/// 600-entry block scratch. Entropy decoders write zigzag coefficients at a block's offset,
		/// then the IDCT writes the 8x8 pixels back over the same 64 slots, and the sample writers
		/// read them from there. One MCU uses at most 384 entries (six blocks).
		/// </summary>
		protected internal int[] Samples;
		
		/// <summary>
		/// Four 64-entry tables kept in the order read from the DQT segment, which is zigzag order;
		/// that is why DequantizeBlock multiplies before reordering.
		/// </summary>
		protected internal int[][] QuantTables;
		
		/// <summary>
		/// Decoded pixels with components interleaved. Either 3 bytes per pixel (Y, Cb, Cr), or 2
		/// bytes per pixel arranged as Y, Cb, Y, Cr for each horizontal pair. Each band occupies
		/// RowStride bytes.
		/// </summary>
		protected internal byte[] OutputBuffer;
		
		/// <summary>
		/// Total byte length of OutputBuffer, TotalBlocks times RowStride. EnsureBuffers
		/// reallocates to this size; ReleaseBuffers reduces it to one band.
		/// </summary>
		protected internal int BufferSize = 0;
		
		/// <summary>
		/// Bytes per band: the band height rounded up to whole MCUs, times RowBytes rounded up to
		/// whole MCU widths. BufferOffset for band n is n times this value.
		/// </summary>
		protected internal int RowStride = 0;
		
		/// <summary>
		/// One entry per band slot. 0 means not decoded; otherwise the entry holds the ScaleValue
		/// the band was decoded at. ReadPixelRows reuses a band only when the entry is nonzero and
		/// not above the current ScaleValue.
		/// </summary>
		protected internal int[] RowState;
		
		/// <summary>
		/// Number of band slots in OutputBuffer. With 1, every band decodes into offset 0, and
		/// ReadPixelRows treats that slot as reusable.
		/// </summary>
		protected internal int BufferCount = 0;
		
		/// <summary>
		/// Byte offset of the current band inside OutputBuffer; every sample writer adds it to its
		/// destination index.
		/// </summary>
		protected internal int BufferOffset = 0;
		
		/// <summary>
		/// Progressive only: coefficients of every MCU kept between scans. It holds McuRows ×
		/// McuColumns × SamplesPerMcu shorts, laid out MCU by MCU in the same block order as
		/// Samples.
		/// </summary>
		protected internal short[] CoefficientStore;
		
		/// <summary>
		/// Bytes per pixel in OutputBuffer: 3 for one-to-one sampled color, 2 for grayscale and for
		/// subsampled color. DecodeScan and DecodeScanRows move the writer offset by ComponentCount
		/// × 8 per MCU.
		/// </summary>
		protected internal int ComponentCount = 0;
		
		protected internal int RowBytes = 0;
		
		/// <summary>
		/// Band that DecodeScanRows must produce. Earlier rows are decoded only to move the bit
		/// stream forward.
		/// </summary>
		protected internal int CurrentRow = 0;
		
		/// <summary>
		/// Band currently held at BufferOffset. -1 means no scan has started and InitializeDecoder
		/// must run. ReleaseBuffers sets it to BlockCount so that ReadPixelRows calls EnsureBuffers
		/// first.
		/// </summary>
		protected internal int CurrentBlockRow = 0;
		
		/// <summary>
		/// For each band (an MCU row for baseline), the stream position where its entropy data
		/// starts; 0 means not yet known. Entry 0 is the start of the scan data, and CheckReady
		/// treats a nonzero entry 0 as ready.
		/// </summary>
		protected internal uint[] RestartOffsets;
		
		/// <summary>
		/// Together with SavedBitBuffers and SavedBitCounts, holds the three DC predictors and the
		/// bit-reader state at the matching RestartOffsets entry. Decoding can then resume there
		/// without replaying earlier rows.
		/// </summary>
		protected internal int[][] SavedPredictors;
		
		protected internal uint[] SavedBitBuffers;
		
		protected internal int[] SavedBitCounts;
		
		protected internal Elrevia.Vcl.TStream InputStream = null;
		
		/// <summary>
		/// Pixel height of one band. For baseline it is the MCU height (8 or 16). For progressive
		/// it is the whole image height, and one band holds the entire image.
		/// </summary>
		protected internal int BlockWidth = 0;
		
		/// <summary>
		/// Number of bands: the height divided by BlockWidth, rounded up. It also sizes the restart
		/// arrays.
		/// </summary>
		protected internal int BlockCount = 0;
		
		protected internal int TotalBlocks = 0;
		
		protected internal bool IsProgressive = false;
		
		/// <summary>
		/// Running count of bytes read by ReadMarkerCode; AlignToByte subtracts the bytes it pushes
		/// back. After a restart in DecodeScanRows, the net value is how far the in-memory read
		/// index must skip.
		/// </summary>
		protected internal int MarkerBytes = 0;
		
		/// <summary>
		/// In aggressive dormant mode, ReadFrameHeader keeps a single band slot (BufferCount 1)
		/// instead of one per band.
		/// </summary>
		protected internal LorlaRel.NDK.TGIS_LayerDormantMode DormantMode;
		
		/// <summary>
		/// IDCT applied after dequantization. SetScale swaps in a reduced version that computes
		/// only the pixels the chosen writer samples.
		/// </summary>
		protected internal BlockTransformHolder.BlockTransform Transformer;
		
		protected internal bool IsDisposed = false;

		/// <summary>
		/// Allocates the fixed-size scratch arrays and starts with the full IDCT; CurrentBlockRow
		/// -1 marks that no scan has started. Buffers that depend on the frame wait for
		/// ReadFrameHeader.
		/// </summary>
		public JpegDecoder()
		{
			Coefficients = new int[64];
			QuantTables = new int[4][];
			State = new Internals.JpegDecoderState();
			{
				// Each block of this shape reallocates an array to a fixed length and copies over
				// up to that many old entries. Here the fields are still null, so the arrays start
				// zero-filled.
				int[] oldSamples = Samples;
				Samples = new int[600];
				int count;
				if (oldSamples != null)
				{
					if ((count = oldSamples.Length) > 600)
						count = 600;
					if (count > 0)
						System.Array.Copy((System.Array)oldSamples, (System.Array)Samples, count);
				}
			}
			{
				int[] oldTable = QuantTables[0];
				QuantTables[0] = new int[64];
				int count;
				if (oldTable != null)
				{
					if ((count = oldTable.Length) > 64)
						count = 64;
					if (count > 0)
						System.Array.Copy((System.Array)oldTable, (System.Array)QuantTables[0], count);
				}
			}
			{
				int[] oldTable = QuantTables[1];
				QuantTables[1] = new int[64];
				int count;
				if (oldTable != null)
				{
					if ((count = oldTable.Length) > 64)
						count = 64;
					if (count > 0)
						System.Array.Copy((System.Array)oldTable, (System.Array)QuantTables[1], count);
				}
			}
			{
				int[] oldTable = QuantTables[2];
				QuantTables[2] = new int[64];
				int count;
				if (oldTable != null)
				{
					if ((count = oldTable.Length) > 64)
						count = 64;
					if (count > 0)
						System.Array.Copy((System.Array)oldTable, (System.Array)QuantTables[2], count);
				}
			}
			{
				int[] oldTable = QuantTables[3];
				QuantTables[3] = new int[64];
				int count;
				if (oldTable != null)
				{
					if ((count = oldTable.Length) > 64)
						count = 64;
					if (count > 0)
						System.Array.Copy((System.Array)oldTable, (System.Array)QuantTables[3], count);
				}
			}
			Transformer = new BlockTransformHolder.BlockTransform(InverseDctFull);
			CurrentBlockRow = -1;
		}
		
		/// <summary>
		/// Runs the GisFileJPEG type initializer up front, because the entropy decoders read its
		/// ExtendTable.
		/// </summary>
		static JpegDecoder()
		{
			Type unitType = typeof(LorlaRel.NDK.Units.GisFileJPEG);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(unitType.TypeHandle);
		}
		
		/// <summary>
		/// Maps a requested scale to a step of 1, 2, 4 or 8 and selects the matching IDCT and
		/// sample writer. SampleWriters must already have been filled by ReadFrameHeader.
		/// </summary>
		protected internal void SetScale([System.Runtime.InteropServices.In] int scale)
		{
			// A progressive image whose only band has not been decoded yet is held at full scale.
			if (IsProgressive && (RowState[0] == 0))
			{
				ScaleValue = 1;
				Transformer = new BlockTransformHolder.BlockTransform(InverseDctFull);
				State.SampleWriter = State.SampleWriters[0];
			}
			else
			{
				int step;
				if (scale > 8)
					step = 8;
				else
				{
					// Other values round down to even, with a floor of 1: 3 gives 2, 5 gives 4, 0
					// gives 1. 6 and 7 give 6, which falls to the default branch and so becomes
					// scale 1.
					step = ((scale >> 1) << 1);
					if (step < 1)
						step = 1;
				}
				switch (step)
				{
					case 4: 
						ScaleValue = 4;
						// With one-to-one color (mode 3), the IDCT reduction matches the scale.
						// Other layouts use one reduction less (scale 4 uses the half IDCT, scale
						// 2 the full one), and the writer at index 1, 2 or 3 does the remaining
						// subsampling.
						if (State.SamplingMode == 3)
							Transformer = new BlockTransformHolder.BlockTransform(InverseDctQuarter);
						else
							Transformer = new BlockTransformHolder.BlockTransform(InverseDctHalf);
						State.SampleWriter = State.SampleWriters[2];
						break;
					
					case 2: 
						ScaleValue = 2;
						if (State.SamplingMode == 3)
							Transformer = new BlockTransformHolder.BlockTransform(InverseDctHalf);
						else
							Transformer = new BlockTransformHolder.BlockTransform(InverseDctFull);
						State.SampleWriter = State.SampleWriters[1];
						break;
					
					default: 
						if (step == 8)
						{
							ScaleValue = 8;
							if (State.SamplingMode == 3)
								Transformer = new BlockTransformHolder.BlockTransform(InverseDctEighth);
							else
								Transformer = new BlockTransformHolder.BlockTransform(InverseDctQuarter);
							State.SampleWriter = State.SampleWriters[3];
						}
						else
						{
							ScaleValue = 1;
							Transformer = new BlockTransformHolder.BlockTransform(InverseDctFull);
							State.SampleWriter = State.SampleWriters[0];
						}
						break;
				}
			}
		}
		
		/// <summary>
		/// True once State exists, the restart array is allocated and the scan start has been
		/// recorded in entry 0.
		/// </summary>
		protected internal bool CheckReady()
		{
			bool ready = false;
			if ((State != null) && (RestartOffsets != null) && (RestartOffsets[0] != 0))
			{
				ready = true;
			}
			return ready;
		}
		
		/// <summary>
		/// Reads markers until a segment needs the caller. Table, restart-interval, APPn and
		/// comment segments are consumed and the loop continues. A frame header, a baseline scan
		/// header, end of image or any unsupported marker ends it. Progressive scan headers decode
		/// their scan inside ReadScanHeader and the loop continues, so for progressive files one
		/// call runs through every scan to end of image. Returns 0 or a nonzero status specific to
		/// the marker.
		/// </summary>
		protected internal int ProcessMarkers([System.Runtime.InteropServices.In] bool readStart)
		{
			int status;
			int result = 87;
			// With readStart set, the start-of-image marker is read first, so the stream must be
			// at the start of the file.
			if (readStart)
				ReadStartOfImage();
			while (true)
			{
				status = ReadMarkerCode();
				if (status != 0)
				{
					result = status;
					break;
				}
				switch (State.MarkerCode)
				{
					// Baseline, extended sequential and progressive frame headers. ReadFrameHeader
					// marks every one other than 192 as progressive. Returning here lets the
					// caller act before tables and scans are read.
					case 192: 
					case 193: 
					case 194: 
						result = ReadFrameHeader();
						break;
					
					// Frame types and markers this decoder does not handle each map to their own
					// status.
					case 195: 
						result = 27;
						break;
					
					case 197: 
						result = 28;
						break;
					
					case 198: 
						result = 29;
						break;
					
					case 199: 
						result = 30;
						break;
					
					case 200: 
						result = 31;
						break;
					
					case 201: 
						result = 32;
						break;
					
					case 202: 
						result = 33;
						break;
					
					case 203: 
						result = 34;
						break;
					
					case 205: 
						result = 35;
						break;
					
					case 206: 
						result = 36;
						break;
					
					case 207: 
						result = 37;
						break;
					
					// A successfully read table continues the loop; a failure ends it with that
					// status.
					case 196: 
						status = ReadHuffmanTable();
						if (status == 0)
							continue;
						result = status;
						break;
					
					case 204: 
						result = 38;
						break;
					
					case 208: 
						result = 74;
						break;
					
					case 209: 
						result = 75;
						break;
					
					case 210: 
						result = 76;
						break;
					
					case 211: 
						result = 77;
						break;
					
					case 212: 
						result = 78;
						break;
					
					case 213: 
						result = 79;
						break;
					
					case 214: 
						result = 80;
						break;
					
					case 215: 
						result = 81;
						break;
					
					case 216: 
						result = 8;
						break;
					
					case 217: 
						result = 0;
						break;
					
					// A progressive scan is fully decoded inside ReadScanHeader, so the loop moves
					// to the next marker. A baseline scan header returns, so the caller can decode
					// rows on demand.
					case 218: 
						status = ReadScanHeader();
						if (status == 0 && IsProgressive)
							continue;
						result = status;
						break;
					
					case 219: 
						status = ReadQuantTable();
						if (status == 0)
							continue;
						result = status;
						break;
					
					case 220: 
						result = 39;
						break;
					
					case 221: 
						status = ReadRestartInterval();
						if (status == 0)
							continue;
						result = status;
						break;
					
					case 222: 
						result = 41;
						break;
					
					case 223: 
						result = 42;
						break;
					
					// APP0 to APP15 and comment segments carry nothing used here and are skipped
					// by their length.
					case 224: 
					case 225: 
					case 226: 
					case 227: 
					case 228: 
					case 229: 
					case 230: 
					case 231: 
					case 232: 
					case 233: 
					case 234: 
					case 235: 
					case 236: 
					case 237: 
					case 238: 
					case 239: 
					case 254: 
						status = SkipSegment();
						if (status == 0)
							continue;
						result = status;
						break;
					
					case 240: 
						result = 43;
						break;
					
					case 241: 
						result = 44;
						break;
					
					case 242: 
						result = 45;
						break;
					
					case 243: 
						result = 46;
						break;
					
					case 244: 
						result = 47;
						break;
					
					case 245: 
						result = 48;
						break;
					
					case 246: 
						result = 49;
						break;
					
					case 247: 
						result = 50;
						break;
					
					case 248: 
						result = 51;
						break;
					
					case 249: 
						result = 52;
						break;
					
					case 250: 
						result = 53;
						break;
					
					case 251: 
						result = 54;
						break;
					
					case 252: 
						result = 55;
						break;
					
					case 253: 
						result = 56;
						break;
					
					case 1: 
						result = 57;
						break;
					
					default: 
						result = 58;
						break;
				}
				// Reached only by the cases that set result; the continue statements above bypass
				// it.
				break;
			}
			return result;
		}
		
		/// <summary>
		/// The segment length includes its own two bytes, so 2 is subtracted before seeking past
		/// the body.
		/// </summary>
		protected internal int SkipSegment()
		{
			ushort length = (ushort)(ReadUInt16() - 2);
			InputStream.Position = InputStream.Position + (int)length;
			int result = 0;
			return result;
		}
		
		/// <summary>
		/// A marker is one 255 byte followed by its code; further 255 bytes are fill and are
		/// skipped. Every byte read is counted in MarkerBytes. Returns 83 if the first byte is not
		/// 255.
		/// </summary>
		protected internal int ReadMarkerCode()
		{
			byte code = ReadByte();
			MarkerBytes++;
			int result;
			if (code != 255)
			{
				result = 83;
			}
			else
			{
				if (code == 255)
				{
					do 
					{
						code = ReadByte();
						MarkerBytes++;
					}
					while (code == 255);
				}
				State.MarkerCode = (byte)code;
				result = 0;
			}
			return result;
		}
		
		/// <summary>
		/// Returns 68 unless the first word is the start-of-image marker.
		/// </summary>
		protected internal int ReadStartOfImage()
		{
			int result;
			if (ReadUInt16() != 65496)
				result = 68;
			else
				result = 0;
			return result;
		}
		
		/// <summary>
		/// Parses the frame header once per reset and derives all geometry from it: padded width,
		/// MCU size, sampling mode with its sample writers, band size, and every array sized by
		/// band count. Returns 1 if a frame was already read, a distinct nonzero code for each
		/// rejected field, or 0.
		/// </summary>
		protected internal int ReadFrameHeader()
		{
			int hSampling;
			int vSampling;
			byte samplingByte;
			int result;
			if (State.FrameRead == true)
				result = 1;
			else
			{
				State.FrameRead = true;
				int markerType = State.MarkerCode;
				State.FrameType = markerType;
				// Only 192 counts as baseline; 193 and 194 take the progressive path.
				if (markerType != 192)
					IsProgressive = true;
				else
					IsProgressive = false;
				int length = ReadUInt16();
				int precision = ReadByte();
				// Only 8-bit samples are accepted; 12-bit precision in a non-baseline frame gets
				// its own status 3.
				if (precision != 8)
				{
					if (markerType != 192)
					{
						if (precision != 12)
							result = 2;
						else
							result = 3;
					}
					else
						result = 2;
				}
				else
				{
					int height = ReadUInt16();
					State.ImageHeight = height;
					if (height == 0)
						result = 4;
					else
					{
						State.ImageWidth = ReadUInt16();
						if (State.ImageWidth == 0)
							result = 6;
						else
						{
							// Width rounded up to a multiple of 8, so 100 becomes 104. The 2x
							// horizontal layouts later widen this to a multiple of 16.
							State.PaddedWidth = ((State.ImageWidth + 7) >> 3) << 3;
							int components = ReadByte();
							State.FrameComponentCount = components;
							switch (components)
							{
								case 1: 
									break;
								
								case 3: 
									break;
								
								default: 
									if (components != 4)
										return 9;
									break;
							}
							// The segment length must be exactly 8 header bytes plus 3 per
							// component, for example 17 for three components.
							if (length != ((components * 3) + 8))
								result = 10;
							else
							{
								int index;
								byte quantIndex;
								int mcuCols, mcuRows;
								int lastIndex = (components - 1);
								for (index = 0; index <= lastIndex; index++)
								{
									State.ComponentIds[index] = ReadByte();
									samplingByte = ReadByte();
									// The high nibble is the horizontal factor and the low nibble
									// the vertical one, each 1 to 4. The quantization selector
									// must be below 4.
									hSampling = (byte)((int)((uint)samplingByte >> 4));
									State.HSamplingFactors[index] = hSampling;
									if (hSampling == 0 || hSampling >= 5)
										return 11;
									vSampling = (samplingByte & 0x0F);
									State.VSamplingFactors[index] = vSampling;
									if (vSampling == 0 || vSampling >= 5)
										return 12;
									quantIndex = ReadByte();
									State.QuantSelectors[index] = quantIndex;
									if (quantIndex >= 4)
										return 13;
								}
								// Default geometry for 8x8 MCUs. Predictor, here 4 × (PaddedWidth
								// − MCU columns), is what DecodeScan uses to jump from the end of
								// one MCU row to the next band row. The subsampled layouts below
								// recompute it.
								mcuCols = ((State.ImageWidth + 7) >> 3);
								mcuRows = ((height + 7) >> 3);
								State.McuPixelHeight = 8;
								State.McuPixelWidth = 8;
								State.McuCount = 4;
								State.Predictor = 4 * (State.PaddedWidth - mcuCols);
								if (components == 1)
								{
									// Grayscale needs 1x1 sampling. It is stored in the two-byte
									// layout with neutral chroma, so ComponentCount is 2 and each
									// of the four writers pads every sample with 128.
									if (State.HSamplingFactors[0] == 1 && State.VSamplingFactors[0] == 1)
									{
										State.SamplingMode = 0;
										State.SamplesPerMcu = 64;
										State.SampleWriter = new SampleWriterHolder.SampleWriterProc(WriteHalfWidthRows);
										State.SampleWriters[0] = new SampleWriterHolder.SampleWriterProc(WriteHalfWidthRows);
										State.SampleWriters[1] = new SampleWriterHolder.SampleWriterProc(WriteQuarterRowsA);
										State.SampleWriters[2] = new SampleWriterHolder.SampleWriterProc(WriteQuarterRowsB);
										State.SampleWriters[3] = new SampleWriterHolder.SampleWriterProc(WriteSingleSample);
										ComponentCount = 2;
									}
									else
									{
										return 14;
									}
								}
								else
								{
									// Color needs both chroma components at 1x1. Luma 1x1 gives
									// mode 3 (three bytes per pixel, 192 samples per MCU). Luma
									// 2x1 gives mode 2 (16x8 MCUs of four blocks). Luma 2x2 gives
									// mode 1 (16x16 MCUs of six blocks). Any other horizontal luma
									// factor returns 14.
									if (State.HSamplingFactors[1] == 1 && State.VSamplingFactors[1] == 1 && State.HSamplingFactors[2] == 1 && State.VSamplingFactors[2] == 1)
									{
										if (State.HSamplingFactors[0] == 1 && State.VSamplingFactors[0] == 1)
										{
											State.SamplingMode = 3;
											State.SamplesPerMcu = 192;
											State.SampleWriter = new SampleWriterHolder.SampleWriterProc(WriteTripleRows);
											State.SampleWriters[0] = new SampleWriterHolder.SampleWriterProc(WriteTripleRows);
											State.SampleWriters[1] = new SampleWriterHolder.SampleWriterProc(WriteTripleRowsWide);
											State.SampleWriters[2] = new SampleWriterHolder.SampleWriterProc(WriteTripleRowsNarrow);
											State.SampleWriters[3] = new SampleWriterHolder.SampleWriterProc(WriteThreeSamples);
											ComponentCount = 3;
										}
										else
										{
											if (State.HSamplingFactors[0] == 2)
											{
												mcuCols = ((State.ImageWidth + 15) >> 4);
												State.McuCount = 8;
												State.McuPixelWidth = 16;
												State.PaddedWidth = (((State.ImageWidth + 15) >> 4) << 4);
												if (State.VSamplingFactors[0] == 1)
												{
													State.SamplingMode = 2;
													State.SamplesPerMcu = 256;
													State.SampleWriter = new SampleWriterHolder.SampleWriterProc(WriteInterleavedQuad);
													State.SampleWriters[0] = new SampleWriterHolder.SampleWriterProc(WriteInterleavedQuad);
													State.SampleWriters[1] = new SampleWriterHolder.SampleWriterProc(WriteInterleavedPairs);
													State.SampleWriters[2] = new SampleWriterHolder.SampleWriterProc(WriteInterleavedEdge);
													State.SampleWriters[3] = new SampleWriterHolder.SampleWriterProc(WriteEdgeSamples);
													ComponentCount = 2;
													State.Predictor = 4 * (State.PaddedWidth - 2 * mcuCols);
												}
												else if (State.VSamplingFactors[0] == 2)
												{
													State.SamplingMode = 1;
													State.SamplesPerMcu = 384;
													State.SampleWriter = new SampleWriterHolder.SampleWriterProc(WriteFullBlockGrid);
													State.SampleWriters[0] = new SampleWriterHolder.SampleWriterProc(WriteFullBlockGrid);
													State.SampleWriters[1] = new SampleWriterHolder.SampleWriterProc(WriteGridRowsA);
													State.SampleWriters[2] = new SampleWriterHolder.SampleWriterProc(WriteGridRowsB);
													State.SampleWriters[3] = new SampleWriterHolder.SampleWriterProc(WriteGridEdge);
													ComponentCount = 2;
													mcuRows = ((height + 15) >> 4);
													State.Predictor = 8 * (State.PaddedWidth - mcuCols);
													State.McuPixelHeight = 16;
												}
											}
											else
											{
												return 14;
											}
										}
									}
									else
									{
										return 14;
									}
								}
								State.McuColumns = mcuCols;
								State.McuRows = mcuRows;
								// Baseline frames are split into bands one MCU row high.
								// Progressive frames use a single band covering the full height,
								// because every scan rewrites the whole image.
								if (!IsProgressive)
								{
									BlockWidth = State.McuPixelHeight;
									BlockCount = ((BlockWidth + height - 1) / BlockWidth);
								}
								else
								{
									BlockCount = 1;
									BlockWidth = height;
								}
								TotalBlocks = BlockCount;
								// Aggressive dormant mode keeps one band slot; other modes keep a
								// slot for every band.
								if (DormantMode == LorlaRel.NDK.TGIS_LayerDormantMode.gisLayerDormantAgressive)
									BufferCount = 1;
								else
									BufferCount = BlockCount;
								RowBytes = (State.PaddedWidth * ComponentCount);
								// Band size in bytes, computed in 64 bits so the test below can
								// reject overflow. Example: mode 3 at width 100 gives PaddedWidth
								// 104 and RowBytes 312. With 8-pixel bands, RowStride is 8 × 312 =
								// 2496, and a 50-pixel height gives 7 bands and a BufferSize of
								// 17472.
								long rowStride = ((long)(((BlockWidth + State.McuPixelHeight - 1) / State.McuPixelHeight) * State.McuPixelHeight)) * (((RowBytes + State.McuPixelWidth - 1) / State.McuPixelWidth) * State.McuPixelWidth);
								long bufferSize = TotalBlocks * rowStride;
								long storeSize = IsProgressive ? (long)State.McuRows * State.McuColumns * State.SamplesPerMcu : 0;
								// Returns 6 when the full buffer or the progressive coefficient
								// store would not fit an int length.
								if (bufferSize > int.MaxValue || storeSize > int.MaxValue)
									return 6;
								RowStride = (int)rowStride;
								BufferSize = (int)bufferSize;
								{
									int newSize = BufferSize;
									byte[] oldBuffer = OutputBuffer;
									OutputBuffer = new byte[newSize < 0 ? 0 : newSize];
									int count;
									if (oldBuffer != null)
									{
										if ((count = oldBuffer.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldBuffer, (System.Array)OutputBuffer, count);
									}
								}
								if (OutputBuffer == null)
								{
									BufferCount = 1;
									BufferSize = RowStride;
								}
								{
									int newSize = BufferCount;
									int[] oldState = RowState;
									RowState = new int[newSize < 0 ? 0 : newSize];
									int count;
									if (oldState != null)
									{
										if ((count = oldState.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldState, (System.Array)RowState, count);
									}
								}
								State.Remaining = 0;
								// Progressive files keep the coefficients of every MCU across
								// scans, one short per coefficient.
								if (IsProgressive)
								{
									int newSize = State.McuRows * State.McuColumns * State.SamplesPerMcu;
									short[] oldStore = CoefficientStore;
									CoefficientStore = new short[newSize < 0 ? 0 : newSize];
									int count;
									if (oldStore != null)
									{
										if ((count = oldStore.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldStore, (System.Array)CoefficientStore, count);
									}
								}
								{
									// The restart arrays get one slot per band, and each predictor
									// slot gets a fresh 3-entry array.
									int newSize = BlockCount;
									uint[] oldOffsets = RestartOffsets;
									RestartOffsets = new uint[newSize < 0 ? 0 : newSize];
									int count;
									if (oldOffsets != null)
									{
										if ((count = oldOffsets.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldOffsets, (System.Array)RestartOffsets, count);
									}
								}
								{
									int newSize = BlockCount;
									int[][] oldPredictors = SavedPredictors;
									SavedPredictors = new int[newSize < 0 ? 0 : newSize][];
									int count = 0;
									if (oldPredictors != null)
									{
										if ((count = oldPredictors.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldPredictors, (System.Array)SavedPredictors, count);
									}
									while (count < newSize)
									{
										SavedPredictors[count] = new int[3];
										count++;
									}
								}
								{
									int newSize = BlockCount;
									uint[] oldBuffers = SavedBitBuffers;
									SavedBitBuffers = new uint[newSize < 0 ? 0 : newSize];
									int count;
									if (oldBuffers != null)
									{
										if ((count = oldBuffers.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldBuffers, (System.Array)SavedBitBuffers, count);
									}
								}
								{
									int newSize = BlockCount;
									int[] oldCounts = SavedBitCounts;
									SavedBitCounts = new int[newSize < 0 ? 0 : newSize];
									int count;
									if (oldCounts != null)
									{
										if ((count = oldCounts.Length) > newSize)
											count = newSize;
										if (count > 0)
											System.Array.Copy((System.Array)oldCounts, (System.Array)SavedBitCounts, count);
									}
								}
								result = 0;
							}
						}
					}
				}
			}
			return result;
		}
		
		/// <summary>
		/// Reads Huffman tables from a DHT segment and expands each into two 65536-entry arrays
		/// indexed by the next 16 bits of the stream. Y receives the code length and Cr the symbol,
		/// so a decoder needs one lookup per symbol. Cb keeps the 16 per-length counts and Alpha
		/// the symbols; EnsureBuffers rebuilds Y and Cr from these after ReleaseBuffers. Returns 62
		/// or 65 for a bad class or id, and 63 for too many symbols.
		/// </summary>
		protected internal int ReadHuffmanTable()
		{
			int bitLength, fill, symbol;
			ushort code, huffCode;
			int symbolCount;
			byte codeCount, tableInfo, tableClass, tableId;
			ushort remaining = (ushort)(ReadUInt16() - 2);
			if (remaining > 0)
			{
				do 
				{
					tableInfo = ReadByte();
					// Class 0 fills HuffmanLookup row 0, which the decoders use for DC
					// coefficients; class 1 is used for AC. Ids run from 0 to 3.
					tableClass = (byte)((int)((uint)tableInfo >> 4));
					if (tableClass > 1)
						return 62;
					tableId = (byte)(tableInfo & 0x0F);
					if (tableId > 3)
						return 65;
					JpegBuffers table;
					int codeIndex, fillCount, lastSymbol;
					// A table id that appears again overwrites the existing arrays in place.
					if (State.HuffmanLookup[tableClass, tableId] != null)
						table = State.HuffmanLookup[tableClass, tableId];
					else
					{
						table = new JpegBuffers();
						State.HuffmanLookup[tableClass, tableId] = table;
						{
							byte[] oldSymbols = table.Alpha;
							table.Alpha = new byte[500];
							int count;
							if (oldSymbols != null)
							{
								if ((count = oldSymbols.Length) > 500)
									count = 500;
								if (count > 0)
									System.Array.Copy((System.Array)oldSymbols, (System.Array)table.Alpha, count);
							}
						}
						{
							byte[] oldCounts = table.Cb;
							table.Cb = new byte[17];
							int count;
							if (oldCounts != null)
							{
								if ((count = oldCounts.Length) > 17)
									count = 17;
								if (count > 0)
									System.Array.Copy((System.Array)oldCounts, (System.Array)table.Cb, count);
							}
						}
						{
							byte[] oldLengths = table.Y;
							table.Y = new byte[65536];
							int count;
							if (oldLengths != null)
							{
								if ((count = oldLengths.Length) > 65536)
									count = 65536;
								if (count > 0)
									System.Array.Copy((System.Array)oldLengths, (System.Array)table.Y, count);
							}
						}
						{
							byte[] oldValues = table.Cr;
							table.Cr = new byte[65536];
							int count;
							if (oldValues != null)
							{
								if ((count = oldValues.Length) > 65536)
									count = 65536;
								if (count > 0)
									System.Array.Copy((System.Array)oldValues, (System.Array)table.Cr, count);
							}
						}
					}
					symbolCount = 0;
					huffCode = 0;
					bitLength = 1;
					// Canonical code assignment: codes of one length are consecutive, and the
					// running code is doubled when moving to the next length. Each code of length
					// L fills all 2^(16−L) entries sharing its prefix. Example: two codes of
					// length 2 are 00 and 01. They fill entries 0x0000–0x3FFF and 0x4000–0x7FFF
					// with length 2, and length 3 then starts at 100.
					do 
					{
						codeCount = ReadByte();
						table.Cb[bitLength] = codeCount;
						for (codeIndex = 1; codeIndex <= codeCount; codeIndex++)
						{
							fillCount = ((ushort)(1 << (16 - bitLength))) - 1;
							for (fill = 0; fill <= fillCount; fill++)
							{
								code = (ushort)((huffCode << (16 - bitLength)) | fill);
								table.Y[code] = (byte)bitLength;
							}
							symbolCount++;
							huffCode++;
						}
						if (bitLength < 16)
							huffCode <<= 1;
						bitLength++;
					}
					while (bitLength != 17);
					// Seventeen bytes (the table info byte plus sixteen counts) have been used.
					// The symbol list may not exceed 256 entries or the bytes left in the segment.
					remaining = (ushort)(remaining - 17);
					if (symbolCount > 256 || symbolCount > remaining)
						return 63;
					lastSymbol = (symbolCount - 1);
					for (symbol = 0; symbol <= lastSymbol; symbol++)
					{
						table.Alpha[symbol] = ReadByte();
					}
					remaining = (ushort)(remaining - (ushort)symbolCount);
					huffCode = 0;
					symbolCount = 0;
					bitLength = 1;
					// The second pass repeats the same code walk to store each symbol from Alpha
					// into every Cr entry that has its code as prefix.
					do 
					{
						codeCount = table.Cb[bitLength];
						for (codeIndex = 1; codeIndex <= codeCount; codeIndex++)
						{
							fillCount = ((ushort)(1 << (16 - bitLength))) - 1;
							for (fill = 0; fill <= fillCount; fill++)
							{
								code = (ushort)((huffCode << (16 - bitLength)) | fill);
								table.Cr[code] = table.Alpha[symbolCount];
							}
							symbolCount++;
							huffCode++;
						}
						if (bitLength < 16)
							huffCode <<= 1;
						bitLength++;
					}
					while (bitLength != 17);
				}
				while (remaining > 0);
			}
			return 0;
		}
		
		/// <summary>
		/// Checks a scan header against the frame. Progressive scans and non-interleaved sequential
		/// scans are decoded right away. An interleaved baseline scan returns 0 without decoding,
		/// and DecodeScanRows reads its data later.
		/// </summary>
		protected internal int ReadScanHeader()
		{
			int componentIndex, lastComponent, frameComponents;
			byte componentId;
			int result;
			if (State.FrameRead == false)
				result = 15;
			else
			{
				int scanIndex, scanComponents, length;
				byte spectralStart, spectralEnd, approxHigh, approxLow, dcTable, acTable, quantIndex, selectorByte;
				int status;
				int frameType = State.FrameType;
				frameComponents = State.FrameComponentCount;
				length = ReadUInt16();
				scanComponents = (int)((int)ReadByte() & 0xFF);
				State.ScanComponentCount = scanComponents;
				// A scan covers either one component or all of them, and its length must be 6 plus
				// 2 per component.
				if (scanComponents != 1 && scanComponents != frameComponents)
					result = 16;
				else if (length != ((scanComponents * 2) + 6))
					result = 17;
				else
				{
					for (scanIndex = 0; scanIndex <= scanComponents - 1; scanIndex++)
					{
						componentId = ReadByte();
						lastComponent = (frameComponents - 1);
						// Maps each scan component id to its frame index; the search returns 67
						// when the last frame component does not match either.
						for (componentIndex = 0; componentIndex <= lastComponent; componentIndex++)
						{
							if (componentId == State.ComponentIds[componentIndex])
								break;
							if (componentIndex == frameComponents - 1)
								return 67;
						}
						State.ScanComponents[scanIndex] = componentIndex;
						selectorByte = ReadByte();
						dcTable = (byte)((int)((uint)selectorByte >> 4));
						State.DcSelectors[scanIndex] = dcTable;
						// Baseline frames allow table ids 0 and 1; other frames allow 0 to 3.
						if ((frameType == 192 && dcTable >= 2) || dcTable >= 4)
							return 60;
						acTable = (byte)(selectorByte & 0x0F);
						State.AcSelectors[scanIndex] = acTable;
						if ((frameType == 192 && acTable >= 2) || acTable >= 4)
							return 61;
						quantIndex = State.QuantSelectors[componentIndex];
						if (State.QuantTables[quantIndex] == null)
							return 86;
					}
					spectralStart = ReadByte();
					State.SpectralStart = spectralStart;
					// Sequential frames need a spectral range of 0 to 63 and both approximation
					// values at 0. In progressive frames a DC scan (start 0) must also end at 0,
					// the start may not exceed the end, and approximation values stay below 14.
					if ((frameType != 194 && spectralStart != 0) || spectralStart >= 64)
						result = 18;
					else
					{
						spectralEnd = ReadByte();
						State.SpectralSelectionEnd = spectralEnd;
						if ((frameType != 194 && spectralEnd != 63) || (frameType == 194 && spectralStart == 0 && spectralEnd != 0) || (spectralStart > spectralEnd || spectralEnd >= 64))
							result = 19;
						else
						{
							selectorByte = ReadByte();
							approxHigh = (byte)((int)((uint)selectorByte >> 4));
							State.ApproxHigh = approxHigh;
							if ((frameType != 194 && approxHigh != 0) || approxHigh >= 14)
								result = 20;
							else
							{
								approxLow = (byte)(selectorByte & 0x0F);
								State.Shift = approxLow;
								if ((frameType != 194 && approxLow != 0) || approxLow >= 14)
									result = 21;
								else
								{
									// Every scan restarts DC prediction and the restart marker
									// counter.
									State.DcPredictors[0] = 0;
									State.DcPredictors[1] = 0;
									State.DcPredictors[2] = 0;
									State.RestartIndex = 0;
									// AC scans and single-component scans are decoded block by
									// block into CoefficientStore by EmitBlocks, and
									// DecodeScan(false) then renders the whole image from the
									// stored coefficients. Interleaved progressive DC scans decode
									// and render in one DecodeScan(true) pass.
									if (spectralStart > 0 || scanComponents != frameComponents)
									{
										status = EmitBlocks();
										if (status != 0)
											return status;
										DecodeScan(false);
									}
									else
									{
										if (IsProgressive)
											status = DecodeScan(true);
										else
											status = 0;
										if (status != 0)
											return status;
									}
									// Drops the unused bits of the last byte and moves the stream
									// back over the whole bytes still in the bit buffer, so the
									// next marker read starts at the right byte.
									if (IsProgressive)
										AlignToByte();
									result = 0;
								}
							}
						}
					}
				}
			}
			return result;
		}
		
		/// <summary>
		/// Reads 8-bit quantization tables, 65 bytes each (an info byte plus 64 values), into
		/// QuantTables. Returns 84 for 16-bit tables, 22 for other precisions, 23 for an id above
		/// 3, 24 for a zero entry, and 25 when leftover bytes do not form a whole table.
		/// </summary>
		protected internal int ReadQuantTable()
		{
			int index;
			byte tableId;
			int result;
			byte tableInfo;
			ushort remaining = (ushort)(ReadUInt16() - 2);
			if (remaining >= 65)
			{
				do 
				{
					tableInfo = ReadByte();
					byte precision = (byte)((int)((uint)tableInfo >> 4));
					if (precision == 1)
					{
						return 84;
					}
					else if (precision > 1)
					{
						return 22;
					}
					tableId = (byte)(tableInfo & 0x0F);
					if (tableId > 3)
					{
						return 23;
					}
					// State.QuantTables then points at the decoder's own array, so the null test
					// in ReadScanHeader passes only for ids that a DQT segment has defined.
					State.QuantTables[tableId] = QuantTables[tableId];
					index = 0;
					do 
					{
						QuantTables[tableId][index] = (int)ReadByte();
						if (QuantTables[tableId][index] == 0)
						{
							return 24;
						}
						index++;
					}
					while (index != 64);
					remaining = (ushort)(remaining - 65);
				}
				while (remaining >= 65);
			}
			// A leftover of 1 to 64 bytes cannot hold a table and ends with status 25.
			if (remaining != 0)
				result = 25;
			else
				result = 0;
			return result;
		}
		
		/// <summary>
		/// The segment must be exactly 4 bytes long. The interval sets both the reload value and
		/// the running MCU counter.
		/// </summary>
		protected internal int ReadRestartInterval()
		{
			ushort length = ReadUInt16();
			int result;
			if (length != 4)
				result = 26;
			else
			{
				State.McusToRestart = ReadUInt16();
				State.RestartInterval = State.McusToRestart;
				result = 0;
			}
			return result;
		}
		
		/// <summary>
		/// Called when the restart counter reaches zero. It aligns to a byte, reads the marker,
		/// cycles RestartIndex through 0 to 7, reloads the counter and clears the DC predictors.
		/// </summary>
		protected internal int HandleRestart()
		{
			AlignToByte();
			int status = ReadMarkerCode();
			int result;
			if (status != 0)
				result = status;
			else
			{
				State.RestartIndex++;
				State.RestartIndex &= 0x07;
				State.McusToRestart = State.RestartInterval;
				State.DcPredictors[0] = 0;
				State.DcPredictors[1] = 0;
				State.DcPredictors[2] = 0;
				result = 0;
			}
			return result;
		}
		
		/// <summary>
		/// Byte-swaps the value that Read fills, so the result follows the big-endian order of JPEG
		/// segment fields.
		/// </summary>
		protected internal ushort ReadUInt16()
		{
			ushort value = 0;
			InputStream.Read(ref value, 2);
			value = (ushort)((value >> 8) | ((value & 0xFF) << 8));
			return value;
		}
		
		protected internal byte ReadByte()
		{
			byte value = 0;
			InputStream.Read(ref value, 1);
			return value;
		}
		
		/// <summary>
		/// Supplies the next 16 bits of entropy-coded data from the stream, with the byte order
		/// swapped as in ReadUInt16. When a byte equals 255, one extra byte is read, so the zero
		/// stuffed after it is used up instead of entering the bit buffer.
		/// </summary>
		protected internal ushort ReadStuffedWord()
		{
			ushort word;
			ushort raw = 0;
			InputStream.Read(ref raw, 2);
			word = (ushort)((raw >> 8) | ((raw & 0xFF) << 8));
			if ((byte)raw == 255)
			{
				InputStream.Read(ref word, 1);
			}
			if ((byte)word == 255)
			{
				InputStream.Read(ref raw, 1);
			}
			return word;
		}
		
		/// <summary>
		/// Writes one decoded 8x8 grayscale block at full scale as sample and 128 byte pairs, so
		/// the two-byte reader in ReadPixelRows sees neutral chroma. Rows are 2 × PaddedWidth bytes
		/// apart.
		/// </summary>
		protected internal void WriteHalfWidthRows([System.Runtime.InteropServices.In] int offset)
		{
			int dest, col;
			int src = 0;
			dest = offset + BufferOffset;
			int rows = 8;
			do 
			{
				int rowStart = dest;
				col = 8;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[src];
					src++;
					dest++;
					OutputBuffer[dest] = (byte)128;
					dest++;
					col--;
				}
				while (col != 0);
				dest = rowStart + (2 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Half-scale grayscale: takes every second sample of every second row (source indices 0,
		/// 2, 4, 6, then 16). Each is stored at its full-size position, 4 bytes and 2 rows apart,
		/// with 128 in the two chroma slots ReadPixelRows reads (+1 and +3).
		/// </summary>
		protected internal void WriteQuarterRowsA([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			int src = 0;
			dest = offset + BufferOffset;
			int rows = 4;
			do 
			{
				int rowStart = dest;
				OutputBuffer[dest] = (byte)Samples[src];
				src += 2;
				dest++;
				OutputBuffer[dest] = (byte)128;
				dest += 2;
				OutputBuffer[dest] = (byte)128;
				dest++;
				OutputBuffer[dest] = (byte)Samples[src];
				src += 2;
				dest++;
				OutputBuffer[dest] = (byte)128;
				dest += 2;
				OutputBuffer[dest] = (byte)128;
				dest++;
				OutputBuffer[dest] = (byte)Samples[src];
				src += 2;
				dest++;
				OutputBuffer[dest] = (byte)128;
				dest += 2;
				OutputBuffer[dest] = (byte)128;
				dest++;
				OutputBuffer[dest] = (byte)Samples[src];
				src += 10;
				dest++;
				OutputBuffer[dest] = (byte)128;
				dest += 2;
				OutputBuffer[dest] = (byte)128;
				dest = rowStart + (4 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Quarter-scale grayscale: keeps the samples at rows 0 and 4, columns 0 and 4 (indices 0,
		/// 4, 32, 36), stored 8 bytes and 4 rows apart.
		/// </summary>
		protected internal void WriteQuarterRowsB([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			int src = 0;
			dest = offset + BufferOffset;
			int rowStart = dest;
			OutputBuffer[dest] = (byte)Samples[src];
			src += 4;
			dest++;
			OutputBuffer[dest] = (byte)128;
			dest += 2;
			OutputBuffer[dest] = (byte)128;
			dest += 5;
			OutputBuffer[dest] = (byte)Samples[src];
			src += 28;
			dest++;
			OutputBuffer[dest] = (byte)128;
			dest += 2;
			OutputBuffer[dest] = (byte)128;
			dest = rowStart + (8 * State.PaddedWidth);
			OutputBuffer[dest] = (byte)Samples[src];
			src += 4;
			dest++;
			OutputBuffer[dest] = (byte)128;
			dest += 2;
			OutputBuffer[dest] = (byte)128;
			dest += 5;
			OutputBuffer[dest] = (byte)Samples[src];
			dest++;
			OutputBuffer[dest] = (byte)128;
			dest += 2;
			OutputBuffer[dest] = (byte)128;
		}
		
		/// <summary>
		/// Eighth scale: only the first sample of the block is written, with neutral chroma.
		/// </summary>
		protected internal void WriteSingleSample([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			dest = offset + BufferOffset;
			OutputBuffer[dest] = (byte)Samples[0];
			dest++;
			OutputBuffer[dest] = (byte)128;
			dest += 2;
			OutputBuffer[dest] = (byte)128;
		}
		
		/// <summary>
		/// Full-scale one-to-one color: the Y, Cb and Cr blocks sit at Samples 0, 64 and 128 and
		/// are interleaved at three bytes per pixel, with rows 3 × PaddedWidth apart.
		/// </summary>
		protected internal void WriteTripleRows([System.Runtime.InteropServices.In] int offset)
		{
			int dest, col;
			int srcY = 0;
			int srcCb = 64;
			int rows, rowStart;
			int srcCr = 128;
			dest = offset + BufferOffset;
			rows = 8;
			do 
			{
				rowStart = dest;
				col = 8;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY];
					dest++;
					srcY++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				dest = rowStart + (3 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Half-scale one-to-one color: every second pixel of every second row, stored 6 bytes (2
		/// pixels) and 2 rows apart. After four picks the sources jump by 10 to the next kept row
		/// (0, 2, 4, 6, then 16).
		/// </summary>
		protected internal void WriteTripleRowsWide([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			short srcY = 0;
			short srcCb = 64;
			short srcCr = 128;
			dest = offset + BufferOffset;
			int rows = 4;
			do 
			{
				int rowStart = dest;
				OutputBuffer[dest] = (byte)Samples[srcY];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 4;
				srcY += 2;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 4;
				srcY += 2;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 4;
				srcY += 2;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				srcY += 10;
				srcCb += 10;
				srcCr += 10;
				dest = rowStart + (6 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Quarter-scale one-to-one color: the pixels at (0,0), (0,4), (4,0) and (4,4), stored 12
		/// bytes and 4 rows apart.
		/// </summary>
		protected internal void WriteTripleRowsNarrow([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			dest = offset + BufferOffset;
			short srcY = 0;
			short srcCb = 64;
			short srcCr = 128;
			int rowStart = dest;
			OutputBuffer[dest] = (byte)Samples[srcY];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcY += 4;
			srcCb += 4;
			srcCr += 4;
			dest += 10;
			OutputBuffer[dest] = (byte)Samples[srcY];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcY += 28;
			srcCb += 28;
			srcCr += 28;
			dest = rowStart + (12 * State.PaddedWidth);
			OutputBuffer[dest] = (byte)Samples[srcY];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcY += 4;
			srcCb += 4;
			srcCr += 4;
			dest += 10;
			OutputBuffer[dest] = (byte)Samples[srcY];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCr];
		}
		
		/// <summary>
		/// Eighth scale: the first sample of each of the three blocks.
		/// </summary>
		protected internal void WriteThreeSamples([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			dest = offset + BufferOffset;
			OutputBuffer[dest] = (byte)Samples[0];
			dest++;
			OutputBuffer[dest] = (byte)Samples[64];
			dest++;
			OutputBuffer[dest] = (byte)Samples[128];
		}
		
		/// <summary>
		/// Full-scale 2x2 layout. Samples holds the Y blocks at 0, 64, 128 and 192 (top-left,
		/// top-right, bottom-left, bottom-right) and Cb and Cr at 256 and 320. dest uses 2 × offset
		/// because each MCU advances offset by 16 while covering 16 two-byte pixels. Each pixel
		/// pair is written as Y, Cb, Y, Cr.
		/// </summary>
		protected internal void WriteFullBlockGrid([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int col, srcCb, srcCr, rows;
			int srcY0 = 0;
			int srcY1 = 64;
			int srcY2 = 128;
			int srcY3 = 192;
			srcCb = 256;
			srcCr = 320;
			rows = 4;
			int rowStart;
			do 
			{
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY0++;
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY0++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY1++;
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY1++;
					col--;
				}
				while (col != 0);
				// Each chroma row covers two luma rows, so the chroma sources step back 8 and the
				// same row is used again for the second luma row.
				srcCb = srcCb - 8;
				srcCr = srcCr - 8;
				dest = rowStart + (2 * State.PaddedWidth);
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY0++;
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY0++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY1++;
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY1++;
					col--;
				}
				while (col != 0);
				dest = rowStart + (2 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
			// Bottom half of the MCU, from the Y blocks at 128 and 192, continuing with chroma
			// rows 4 to 7.
			rows = 4;
			do 
			{
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY2];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY2++;
					OutputBuffer[dest] = (byte)Samples[srcY2];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY2++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY3];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY3++;
					OutputBuffer[dest] = (byte)Samples[srcY3];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY3++;
					col--;
				}
				while (col != 0);
				srcCb = srcCb - 8;
				srcCr = srcCr - 8;
				dest = rowStart + (2 * State.PaddedWidth);
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY2];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY2++;
					OutputBuffer[dest] = (byte)Samples[srcY2];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY2++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY3];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					srcY3++;
					OutputBuffer[dest] = (byte)Samples[srcY3];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					srcY3++;
					col--;
				}
				while (col != 0);
				dest = rowStart + (2 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Half-scale 2x2 layout: every second luma sample of every second row, each with the next
		/// chroma pair at +1 and +3. The chroma sources advance one per pick and never skip,
		/// because one chroma row spans the two luma rows being stepped over.
		/// </summary>
		protected internal void WriteGridRowsA([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int col, srcCb, srcCr, rows;
			int srcY0 = 0;
			int srcY1 = 64;
			int srcY2 = 128;
			int srcY3 = 192;
			srcCb = 256;
			srcCr = 320;
			rows = 4;
			int rowStart;
			do 
			{
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY0 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY1 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				// Skips the odd luma row: after four picks of stride 2 the source is at 8, and +8
				// lands on row 2.
				srcY0 += 8;
				srcY1 += 8;
				dest = rowStart + (4 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
			rows = 4;
			do 
			{
				rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY2];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY2 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY3];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY3 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				srcY2 += 8;
				srcY3 += 8;
				dest = rowStart + (4 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Quarter-scale 2x2 layout: luma at columns 0 and 4 of rows 0 and 4 in each Y block,
		/// chroma at every second entry. The +28 and +10 jumps move luma down 4 rows and chroma
		/// down 2 rows. Output pixels are 8 bytes and 4 rows apart.
		/// </summary>
		protected internal void WriteGridRowsB([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int srcCb, srcCr, srcY1, rows;
			int srcY0 = 0;
			srcY1 = 64;
			int srcY2 = 128;
			int srcY3 = 192;
			srcCb = 256;
			srcCr = 320;
			rows = 2;
			int rowStart;
			do 
			{
				rowStart = dest;
				OutputBuffer[dest] = (byte)Samples[srcY0];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY0 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY0];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY1];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY1 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY1];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				srcY0 += 28;
				srcY1 += 28;
				srcCb += 10;
				srcCr += 10;
				dest = rowStart + (8 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
			rows = 2;
			do 
			{
				rowStart = dest;
				OutputBuffer[dest] = (byte)Samples[srcY2];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY2 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY2];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY3];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY3 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY3];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				srcY2 += 28;
				srcY3 += 28;
				srcCb += 10;
				srcCr += 10;
				dest = rowStart + (8 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Eighth-scale 2x2 layout: the first sample of each Y block, with chroma taken at 0, 4, 32
		/// and 36. The four pixels land 8 pixels apart across and 8 rows apart down.
		/// </summary>
		protected internal void WriteGridEdge([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int srcCb = 256;
			int srcCr = 320;
			int rowStart = dest;
			OutputBuffer[dest] = (byte)Samples[0];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcCb += 4;
			srcCr += 4;
			dest += 13;
			OutputBuffer[dest] = (byte)Samples[64];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcCb += 28;
			srcCr += 28;
			dest = rowStart + (16 * State.PaddedWidth);
			OutputBuffer[dest] = (byte)Samples[128];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcCb += 4;
			srcCr += 4;
			dest += 13;
			OutputBuffer[dest] = (byte)Samples[192];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
		}
		
		/// <summary>
		/// Full-scale 2x1 layout: Y blocks at 0 and 64, Cb and Cr at 128 and 192. Each chroma
		/// sample serves a horizontal pixel pair written as Y, Cb, Y, Cr, so one chroma row of 8
		/// spans both luma blocks.
		/// </summary>
		protected internal void WriteInterleavedQuad([System.Runtime.InteropServices.In] int offset)
		{
			int dest, col;
			int srcY0 = 0;
			int srcY1 = 64;
			int rows;
			int srcCb = 128;
			int srcCr = 192;
			dest = (2 * offset) + BufferOffset;
			rows = 8;
			do 
			{
				int rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					srcY0++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					srcY0++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					srcY1++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest++;
					srcCb++;
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					srcY1++;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				dest = rowStart + (2 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Half-scale 2x1 layout: every second luma sample, each with one chroma sample, since
		/// chroma columns match the kept pixels one to one. The +8 then skips the next row of luma
		/// and chroma alike, as both have full vertical resolution here.
		/// </summary>
		protected internal void WriteInterleavedPairs([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int col, srcCb, srcCr, rows;
			int srcY0 = 0;
			int srcY1 = 64;
			srcCb = 128;
			srcCr = 192;
			rows = 4;
			do 
			{
				int rowStart = dest;
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY0];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY0 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				col = 4;
				do 
				{
					OutputBuffer[dest] = (byte)Samples[srcY1];
					dest++;
					OutputBuffer[dest] = (byte)Samples[srcCb];
					dest += 2;
					srcCb++;
					srcY1 += 2;
					OutputBuffer[dest] = (byte)Samples[srcCr];
					dest++;
					srcCr++;
					col--;
				}
				while (col != 0);
				srcY0 += 8;
				srcY1 += 8;
				srcCb += 8;
				srcCr += 8;
				dest = rowStart + (4 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Quarter-scale 2x1 layout: luma columns 0 and 4 of each Y block and chroma columns 0, 2,
		/// 4 and 6. The +28 on luma and +26 on chroma move both to row 4.
		/// </summary>
		protected internal void WriteInterleavedEdge([System.Runtime.InteropServices.In] int offset)
		{
			int dest = (2 * offset) + BufferOffset;
			int srcCb, srcCr;
			int srcY0 = 0;
			int rows;
			int srcY1 = 64;
			srcCb = 128;
			srcCr = 192;
			rows = 2;
			do 
			{
				int rowStart = dest;
				OutputBuffer[dest] = (byte)Samples[srcY0];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY0 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY0];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY1];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				dest += 5;
				srcY1 += 4;
				srcCb += 2;
				srcCr += 2;
				OutputBuffer[dest] = (byte)Samples[srcY1];
				dest++;
				OutputBuffer[dest] = (byte)Samples[srcCb];
				dest += 2;
				OutputBuffer[dest] = (byte)Samples[srcCr];
				srcY0 += 28;
				srcY1 += 28;
				srcCb += 26;
				srcCr += 26;
				dest = rowStart + (8 * State.PaddedWidth);
				rows--;
			}
			while (rows != 0);
		}
		
		/// <summary>
		/// Eighth-scale 2x1 layout: the first sample of each Y block with chroma columns 0 and 4,
		/// placed 8 pixels (16 bytes) apart.
		/// </summary>
		protected internal void WriteEdgeSamples([System.Runtime.InteropServices.In] int offset)
		{
			int dest;
			int srcCb = 128;
			int srcCr = 192;
			dest = (2 * offset) + BufferOffset;
			OutputBuffer[dest] = (byte)Samples[0];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
			srcCb += 4;
			srcCr += 4;
			dest += 13;
			OutputBuffer[dest] = (byte)Samples[64];
			dest++;
			OutputBuffer[dest] = (byte)Samples[srcCb];
			dest += 2;
			OutputBuffer[dest] = (byte)Samples[srcCr];
		}
		
		/// <summary>
		/// Reads one block's Huffman data for the given scan component from the stream and adds the
		/// DC difference to that component's predictor. AC values are read but not stored, which
		/// only advances the bit reader.
		/// </summary>
		protected internal void DecodeAcFirstBlock([System.Runtime.InteropServices.In] int component)
		{
			int bitCount;
			uint bitBuffer;
			byte size;
			uint lookup;
			int index;
			byte codeLength, run, bits;
			byte dcTableId = State.DcSelectors[component];
			byte acTableId = State.AcSelectors[component];
			JpegBuffers table = State.HuffmanLookup[0, dcTableId];
			bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			// The bit buffer is kept left-aligned in 32 bits. When fewer than 16 bits remain, 16
			// more are placed just below the valid ones; with 5 valid bits, the new word is
			// shifted left by 11.
			if (bitCount < 16)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount += 16;
			}
			lookup = ((bitBuffer >> 16) & 0x0000FFFF);
			codeLength = table.Y[lookup];
			size = table.Cr[lookup];
			bitBuffer = bitBuffer << codeLength;
			bitCount = bitCount - codeLength;
			if (bitCount < size)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount += 16;
			}
			// JPEG sign extension: a value whose top bit is 0 is negative, and the ExtendTable
			// entry for its length is added to it.
			bool needsExtend = ((bitBuffer & 0x80000000) == 0x00000000);
			int diff;
			if (size == 0)
				diff = 0;
			else
				diff = (int)(bitBuffer >> (32 - size));
			bitBuffer = bitBuffer << size;
			bitCount = bitCount - size;
			if (needsExtend)
				diff += LorlaRel.NDK.Units.GisFileJPEG.ExtendTable[size];
			State.DcPredictors[component] = State.DcPredictors[component] + diff;
			table = State.HuffmanLookup[1, acTableId];
			index = 1;
			do 
			{
				if (bitCount < 16)
				{
					bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
					bitCount += 16;
				}
				lookup = ((bitBuffer >> 16) & 0x0000FFFF);
				codeLength = table.Y[lookup];
				size = table.Cr[lookup];
				bitBuffer = bitBuffer << codeLength;
				bitCount = bitCount - codeLength;
				run = (byte)((int)((uint)size >> 4));
				bits = (byte)(size & 15);
				if (bits > 0)
				{
					if (run > 0)
					{
						index = index + run;
					}
					if (bitCount < bits)
					{
						bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
						bitCount += 16;
					}
					bitBuffer = bitBuffer << bits;
					bitCount = bitCount - bits;
				}
				else
				{
					if (run != 15)
					{
						break;
					}
					index = index + 15;
				}
				index++;
			}
			while (index < 64);
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
		}
		
		/// <summary>
		/// Decodes a baseline block into Samples at offset. The DC difference plus the component's
		/// predictor becomes coefficient 0 and the new predictor, and AC coefficients land at their
		/// zigzag positions. Only nonzero values are written, so callers clear the 64 slots first.
		/// Always returns 0.
		/// </summary>
		protected internal int DecodeBaselineBlock([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int component)
		{
			int bitCount;
			uint bitBuffer;
			byte size, bits;
			int result;
			uint lookup;
			int index;
			byte codeLength, run;
			byte dcTableId = State.DcSelectors[component];
			byte acTableId = State.AcSelectors[component];
			JpegBuffers table = State.HuffmanLookup[0, dcTableId];
			bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			if (bitCount < 16)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount += 16;
			}
			lookup = ((bitBuffer >> 16) & 0x0000FFFF);
			codeLength = table.Y[lookup];
			size = table.Cr[lookup];
			bitBuffer = bitBuffer << codeLength;
			bitCount = bitCount - codeLength;
			if (bitCount < size)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount += 16;
			}
			bool needsExtend = ((bitBuffer & 0x80000000) == 0x00000000);
			int diff;
			if (size == 0)
				diff = 0;
			else
				diff = (int)(bitBuffer >> (32 - size));
			bitBuffer = bitBuffer << size;
			bitCount = bitCount - size;
			if (needsExtend)
				diff += LorlaRel.NDK.Units.GisFileJPEG.ExtendTable[size];
			// The decoded DC value is also the predictor for this component's next block, until a
			// restart or a new scan clears it.
			Samples[offset] = diff + State.DcPredictors[component];
			State.DcPredictors[component] = Samples[offset];
			table = State.HuffmanLookup[1, acTableId];
			// Each AC symbol packs a zero run in the high nibble and a value size in the low
			// nibble. A nonzero size skips the run and stores the value. Size 0 with run 15 skips
			// 16 zeros (15 here plus the loop step); any other size-0 symbol ends the block.
			for (index = offset + 1; index < (offset + 64); index++)
			{
				if (bitCount < 16)
				{
					bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
					bitCount += 16;
				}
				lookup = ((bitBuffer >> 16) & 0x0000FFFF);
				codeLength = table.Y[lookup];
				size = table.Cr[lookup];
				bitBuffer = bitBuffer << codeLength;
				bitCount = bitCount - codeLength;
				run = (byte)((int)((uint)size >> 4));
				bits = (byte)(size & 15);
				if (bits > 0)
				{
					if (run > 0)
					{
						index = index + run;
					}
					if (bitCount < bits)
					{
						bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
						bitCount += 16;
					}
					int value = (int)(bitBuffer >> (32 - bits));
					needsExtend = ((bitBuffer & 0x80000000) == 0x00000000);
					bitBuffer = bitBuffer << bits;
					bitCount = bitCount - bits;
					if (needsExtend)
						value += LorlaRel.NDK.Units.GisFileJPEG.ExtendTable[bits];
					Samples[index] = value;
				}
				else
				{
					if (run != 15)
					{
						break;
					}
					index = index + 15;
				}
			}
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
			result = 0;
			return result;
		}
		
		/// <summary>
		/// Progressive DC first pass: decodes the difference, adds it to the predictor, and stores
		/// the predictor shifted left by Shift. Sign extension is done inline: size 3 with bits 010
		/// gives 2, which is below 4, so 2 − 8 + 1 = −5. For size 0 the shift count is −1, which C#
		/// masks to 31, so the test fails and the value stays 0.
		/// </summary>
		protected internal int DecodeDcFirst([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int component)
		{
			int bitCount;
			byte size;
			uint bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			if (bitCount < 16)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount = bitCount + 16;
			}
			int value, result;
			uint lookup;
			byte codeLength;
			byte tableId = State.DcSelectors[component];
			JpegBuffers table = State.HuffmanLookup[0, tableId];
			lookup = ((bitBuffer >> 16) & 0x0000FFFF);
			codeLength = table.Y[lookup];
			size = table.Cr[lookup];
			bitBuffer = bitBuffer << codeLength;
			bitCount = bitCount - codeLength;
			if (bitCount < size)
			{
				bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
				bitCount += 16;
			}
			if (size == 0)
				value = 0;
			else
				value = (int)(bitBuffer >> (32 - size));
			bitBuffer = bitBuffer << size;
			bitCount = bitCount - size;
			if (value < (1 << (size - 1)))
			{
				value += (-1 << size) + 1;
			}
			int predictor = State.DcPredictors[component];
			value += predictor;
			State.DcPredictors[component] = value;
			byte shift = State.Shift;
			value = value << shift;
			Samples[offset] = value;
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
			result = 0;
			return result;
		}
		
		/// <summary>
		/// Progressive DC refinement: ORs the next bit into coefficient 0 at bit position Shift.
		/// The buffer is refilled only when empty, because only one bit is needed.
		/// </summary>
		protected internal int DecodeDcRefine([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int component)
		{
			int bitCount;
			uint bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			if (bitCount == 0)
			{
				bitBuffer = (uint)ReadStuffedWord() << 16;
				bitCount = 16;
			}
			Samples[offset] |= (int)((bitBuffer >> 31) << State.Shift);
			bitBuffer = bitBuffer << 1;
			bitCount = bitCount - 1;
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
			int result = 0;
			return result;
		}
		
		/// <summary>
		/// Progressive AC first pass for a single-component scan; it always uses the first scan
		/// component's table. Coefficients from SpectralStart to SpectralSelectionEnd are decoded,
		/// sign-extended, shifted by Shift and stored in Samples.
		/// </summary>
		protected internal int DecodeAcFirstRun([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int component)
		{
			int bitCount;
			byte bits;
			uint bitBuffer;
			int index, result;
			uint lookup;
			byte symbol, codeLength, run, acTableId;
			JpegBuffers table;
			int value;
			byte start, end, shift;
			int eobRun = State.EobRun;
			// While an end-of-band run is pending, the block is skipped without reading any bits.
			if (eobRun > 0)
				eobRun--;
			else
			{
				acTableId = State.AcSelectors[0];
				table = State.HuffmanLookup[1, acTableId];
				bitBuffer = State.BitBuffer;
				bitCount = State.BitCount;
				start = State.SpectralStart;
				end = State.SpectralSelectionEnd;
				shift = State.Shift;
				for (index = start; index <= end; index++)
				{
					if (bitCount < 16)
					{
						bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
						bitCount += 16;
					}
					lookup = ((bitBuffer >> 16) & 0x0000FFFF);
					codeLength = table.Y[lookup];
					symbol = table.Cr[lookup];
					bitBuffer = bitBuffer << codeLength;
					bitCount -= codeLength;
					run = (byte)((int)((uint)symbol >> 4));
					bits = (byte)(symbol & 15);
					if (bits > 0)
					{
						index += run;
						if (bitCount < bits)
						{
							bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
							bitCount += 16;
						}
						value = (int)(bitBuffer >> (32 - bits));
						bitBuffer = bitBuffer << bits;
						bitCount -= bits;
						if (value < (1 << (bits - 1)))
						{
							value += (-1 << bits) + 1;
						}
						Samples[offset + index] = value << shift;
					}
					else
					{
						if (run == 15)
						{
							index += 15;
						}
						else
						{
							// End-of-band run: 2^run plus run extra bits counts the blocks with no
							// more coefficients in this band, including the current one. Run 2
							// with extra bits 01 gives 4 + 1 = 5, so 4 more blocks are skipped
							// after this one.
							eobRun = 1 << run;
							if (run > 0)
							{
								if (bitCount < run)
								{
									bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
									bitCount += 16;
								}
								eobRun += (int)(bitBuffer >> (32 - run));
								bitBuffer = bitBuffer << run;
								bitCount -= run;
							}
							eobRun--;
							break;
						}
					}
				}
				State.BitBuffer = bitBuffer;
				State.BitCount = bitCount;
			}
			State.EobRun = eobRun;
			result = 0;
			return result;
		}
		
		/// <summary>
		/// Progressive AC refinement for a single-component scan. Each coefficient that is already
		/// nonzero reads one correction bit, which adds ±2^Shift away from zero when that bit is
		/// not yet set. A new coefficient of ±2^Shift goes after the coded number of zero-valued
		/// positions. Returns 69 if a symbol's size is not 1.
		/// </summary>
		protected internal int DecodeAcRefine([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int component)
		{
			int index, bitCount;
			uint bitBuffer;
			byte run;
			int result;
			uint lookup;
			byte symbol, codeLength;
			int value;
			byte acTableId;
			JpegBuffers table;
			byte start, end;
			int eobRun;
			// The ± step at this scan's bit position; Shift 2 gives 4 and −4.
			int positiveBit = 1 << State.Shift;
			int negativeBit = -1 << State.Shift;
			acTableId = State.AcSelectors[0];
			table = State.HuffmanLookup[1, acTableId];
			start = State.SpectralStart;
			end = State.SpectralSelectionEnd;
			eobRun = State.EobRun;
			index = start;
			bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			if (eobRun == 0)
			{
				for (; index <= end; index++)
				{
					if (bitCount < 16)
					{
						bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
						bitCount = bitCount + 16;
					}
					lookup = ((bitBuffer >> 16) & 0x0000FFFF);
					codeLength = table.Y[lookup];
					symbol = table.Cr[lookup];
					bitBuffer = bitBuffer << codeLength;
					bitCount = bitCount - codeLength;
					run = (byte)((int)((uint)symbol >> 4));
					value = (symbol & 15);
					// In a refinement scan every new coefficient has magnitude 1 at this bit
					// position, so only a sign bit follows.
					if (value > 0)
					{
						if (value != 1)
						{
							return 69;
						}
						if (bitCount == 0)
						{
							bitBuffer = (uint)ReadStuffedWord() << 16;
							bitCount = 16;
						}
						if ((bitBuffer >> 31) > 0)
							value = positiveBit;
						else
							value = negativeBit;
						bitBuffer <<= 1;
						bitCount = bitCount - 1;
					}
					else
					{
						// Size 0 with run 15 means skip 16 zero positions while still correcting
						// nonzero ones. Any other run starts an end-of-band run, and the block
						// below corrects the rest of this block.
						if (run != 15)
						{
							eobRun = 1 << run;
							if (run > 0)
							{
								if (bitCount < run)
								{
									bitBuffer |= (uint)ReadStuffedWord() << (16 - bitCount);
									bitCount = bitCount + 16;
								}
								eobRun = eobRun + (int)(bitBuffer >> (32 - run));
								bitBuffer = bitBuffer << run;
								bitCount = bitCount - run;
							}
							break;
						}
					}
					// Walks forward, applying correction bits to nonzero coefficients and counting
					// down zero positions; it stops at the zero where the new value belongs.
					do 
					{
						if (Samples[offset + index] != 0)
						{
							if (bitCount == 0)
							{
								bitBuffer = (uint)ReadStuffedWord() << 16;
								bitCount = 16;
							}
							if (((bitBuffer >> 31) > 0) && ((Samples[offset + index] & positiveBit) == 0))
							{
								if (Samples[offset + index] >= 0)
								{
									Samples[offset + index] = Samples[offset + index] + positiveBit;
								}
								else
								{
									Samples[offset + index] = Samples[offset + index] + negativeBit;
								}
							}
							bitBuffer <<= 1;
							bitCount = bitCount - 1;
						}
						else
						{
							if (run == 0)
							{
								break;
							}
							run--;
						}
						index++;
					}
					while (index <= end);
					// The new coefficient takes the zero position where the walk stopped.
					if (value > 0)
					{
						Samples[offset + index] = value;
					}
				}
			}
			// During an end-of-band run, only correction bits for coefficients that are already
			// nonzero are read, and the run shrinks by one block.
			if (eobRun > 0)
			{
				for (; index <= end; index++)
				{
					if (Samples[offset + index] != 0)
					{
						if (bitCount == 0)
						{
							bitBuffer = (uint)ReadStuffedWord() << 16;
							bitCount = 16;
						}
						if (((bitBuffer >> 31) > 0) && ((Samples[offset + index] & positiveBit) == 0))
						{
							if (Samples[offset + index] >= 0)
							{
								Samples[offset + index] = Samples[offset + index] + positiveBit;
							}
							else
							{
								Samples[offset + index] = Samples[offset + index] + negativeBit;
							}
						}
						bitBuffer <<= 1;
						bitCount = bitCount - 1;
					}
				}
				eobRun--;
			}
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
			State.EobRun = eobRun;
			result = 0;
			return result;
		}
		
		/// <summary>
		/// Zeroes count entries of Samples starting at start, using 16-bit indices.
		/// </summary>
		protected internal void ClearSamples([System.Runtime.InteropServices.In] int start, [System.Runtime.InteropServices.In] int count)
		{
			ushort first = (ushort)start;
			ushort last = (ushort)(start + count - 1);
			ushort index = first;
			if (index <= last)
			{
				last++;
				do
					Samples[index] = 0;
				while (++index != last);
			}
		}
		
		/// <summary>
		/// Copies count decoded values from Samples at source into CoefficientStore at target,
		/// narrowing each to a short.
		/// </summary>
		protected internal void StoreSamples([System.Runtime.InteropServices.In] int source, [System.Runtime.InteropServices.In] int target, [System.Runtime.InteropServices.In] int count)
		{
			int last;
			int targetIndex = target;
			last = source + count - 1;
			int index = source;
			if (index <= last)
			{
				last++;
				do 
				{
					CoefficientStore[targetIndex] = (short)Samples[index];
					targetIndex++;
					index++;
				}
				while (index != last);
			}
		}
		
		/// <summary>
		/// Copies count stored shorts from CoefficientStore at source back into Samples at target.
		/// </summary>
		protected internal void LoadSamples([System.Runtime.InteropServices.In] int source, [System.Runtime.InteropServices.In] int target, [System.Runtime.InteropServices.In] int count)
		{
			int last;
			int sourceIndex = source;
			last = target + count - 1;
			int index = target;
			if (index <= last)
			{
				last++;
				do 
				{
					Samples[index] = (int)CoefficientStore[sourceIndex];
					sourceIndex++;
					index++;
				}
				while (index != last);
			}
		}
		
		/// <summary>
		/// Multiplies each zigzag-ordered coefficient by the table entry with the same index and
		/// writes the product to its natural row-major position in Coefficients. Zigzag index 2 is
		/// row 1, column 0, so it goes to Coefficients[8].
		/// </summary>
		protected internal void DequantizeBlock([System.Runtime.InteropServices.In] int offset, [System.Runtime.InteropServices.In] int[] table)
		{
			Coefficients[0] = Samples[0 + offset] * table[0];
			Coefficients[1] = Samples[1 + offset] * table[1];
			Coefficients[8] = Samples[2 + offset] * table[2];
			Coefficients[16] = Samples[3 + offset] * table[3];
			Coefficients[9] = Samples[4 + offset] * table[4];
			Coefficients[2] = Samples[5 + offset] * table[5];
			Coefficients[3] = Samples[6 + offset] * table[6];
			Coefficients[10] = Samples[7 + offset] * table[7];
			Coefficients[17] = Samples[8 + offset] * table[8];
			Coefficients[24] = Samples[9 + offset] * table[9];
			Coefficients[32] = Samples[10 + offset] * table[10];
			Coefficients[25] = Samples[11 + offset] * table[11];
			Coefficients[18] = Samples[12 + offset] * table[12];
			Coefficients[11] = Samples[13 + offset] * table[13];
			Coefficients[4] = Samples[14 + offset] * table[14];
			Coefficients[5] = Samples[15 + offset] * table[15];
			Coefficients[12] = Samples[16 + offset] * table[16];
			Coefficients[19] = Samples[17 + offset] * table[17];
			Coefficients[26] = Samples[18 + offset] * table[18];
			Coefficients[33] = Samples[19 + offset] * table[19];
			Coefficients[40] = Samples[20 + offset] * table[20];
			Coefficients[48] = Samples[21 + offset] * table[21];
			Coefficients[41] = Samples[22 + offset] * table[22];
			Coefficients[34] = Samples[23 + offset] * table[23];
			Coefficients[27] = Samples[24 + offset] * table[24];
			Coefficients[20] = Samples[25 + offset] * table[25];
			Coefficients[13] = Samples[26 + offset] * table[26];
			Coefficients[6] = Samples[27 + offset] * table[27];
			Coefficients[7] = Samples[28 + offset] * table[28];
			Coefficients[14] = Samples[29 + offset] * table[29];
			Coefficients[21] = Samples[30 + offset] * table[30];
			Coefficients[28] = Samples[31 + offset] * table[31];
			Coefficients[35] = Samples[32 + offset] * table[32];
			Coefficients[42] = Samples[33 + offset] * table[33];
			Coefficients[49] = Samples[34 + offset] * table[34];
			Coefficients[56] = Samples[35 + offset] * table[35];
			Coefficients[57] = Samples[36 + offset] * table[36];
			Coefficients[50] = Samples[37 + offset] * table[37];
			Coefficients[43] = Samples[38 + offset] * table[38];
			Coefficients[36] = Samples[39 + offset] * table[39];
			Coefficients[29] = Samples[40 + offset] * table[40];
			Coefficients[22] = Samples[41 + offset] * table[41];
			Coefficients[15] = Samples[42 + offset] * table[42];
			Coefficients[23] = Samples[43 + offset] * table[43];
			Coefficients[30] = Samples[44 + offset] * table[44];
			Coefficients[37] = Samples[45 + offset] * table[45];
			Coefficients[44] = Samples[46 + offset] * table[46];
			Coefficients[51] = Samples[47 + offset] * table[47];
			Coefficients[58] = Samples[48 + offset] * table[48];
			Coefficients[59] = Samples[49 + offset] * table[49];
			Coefficients[52] = Samples[50 + offset] * table[50];
			Coefficients[45] = Samples[51 + offset] * table[51];
			Coefficients[38] = Samples[52 + offset] * table[52];
			Coefficients[31] = Samples[53 + offset] * table[53];
			Coefficients[39] = Samples[54 + offset] * table[54];
			Coefficients[46] = Samples[55 + offset] * table[55];
			Coefficients[53] = Samples[56 + offset] * table[56];
			Coefficients[60] = Samples[57 + offset] * table[57];
			Coefficients[61] = Samples[58 + offset] * table[58];
			Coefficients[54] = Samples[59 + offset] * table[59];
			Coefficients[47] = Samples[60 + offset] * table[60];
			Coefficients[55] = Samples[61 + offset] * table[61];
			Coefficients[62] = Samples[62 + offset] * table[62];
			Coefficients[63] = Samples[63 + offset] * table[63];
		}
		
		/// <summary>
		/// Fixed-point 8x8 inverse DCT. A row pass writes back into Coefficients, then a column
		/// pass writes pixels into Samples at offset in row-major order, adding 128 and clamping to
		/// 0..255. Rows whose inputs are all zero are left as zeros, and all-zero columns produce
		/// 128 directly.
		/// </summary>
		protected internal void InverseDctFull([System.Runtime.InteropServices.In] int offset)
		{
			int outIndex;
			int index = 0;
			int x6, x1;
			int count = 8;
			int x0, x2, x3, x4, x5, x7, x8;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 1] << 7;
				x2 = Coefficients[index + 2];
				x3 = Coefficients[index + 3] * 181;
				x4 = Coefficients[index + 4] << 9;
				x5 = Coefficients[index + 5] * 181;
				x6 = Coefficients[index + 6];
				x7 = Coefficients[index + 7] << 7;
				if (x0 != 0 || x1 != 0 || x2 != 0 || x3 != 0 || x4 != 0 || x5 != 0 || x6 != 0 || x7 != 0)
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x0 -= x4;
					x4 = (x1 + x5);
					x1 -= x5;
					x5 = (x3 + x8);
					x8 -= x3;
					x3 = 277 * (x2 + x6);
					x6 = (x3 + -946 * x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x7 -= x2;
					x2 = (x0 + x6);
					x0 -= x6;
					x6 = 213 * (x4 + x5);
					x5 = (x6 + -355 * x5) / 64;
					x4 = (x6 + -71 * x4) / 64;
					x6 = 251 * (x1 + x8);
					x1 = (x6 + -301 * x1) / 64;
					x8 = (x6 + -201 * x8) / 64;
					// Adding 512 before dividing by 1024 rounds non-negative row results to the
					// nearest step.
					x7 = x7 + 512;
					x2 = x2 + 512;
					x0 = x0 + 512;
					x3 = x3 + 512;
					Coefficients[index + 0] = (x3 + x4) / 1024;
					Coefficients[index + 1] = (x2 + x8) / 1024;
					Coefficients[index + 2] = (x0 + x1) / 1024;
					Coefficients[index + 3] = (x7 + x5) / 1024;
					Coefficients[index + 4] = (x7 - x5) / 1024;
					Coefficients[index + 5] = (x0 - x1) / 1024;
					Coefficients[index + 6] = (x2 - x8) / 1024;
					Coefficients[index + 7] = (x3 - x4) / 1024;
				}
				index += 8;
				count--;
			}
			while (count != 0);
			index = 0;
			outIndex = offset;
			count = 8;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 8] << 7;
				x2 = Coefficients[index + 16];
				x3 = Coefficients[index + 24] * 181;
				x4 = Coefficients[index + 32] << 9;
				x5 = Coefficients[index + 40] * 181;
				x6 = Coefficients[index + 48];
				x7 = Coefficients[index + 56] << 7;
				if (x0 == 0 && x1 == 0 && x2 == 0 && x3 == 0 && x4 == 0 && x5 == 0 && x6 == 0 && x7 == 0)
				{
					Samples[outIndex + 0] = 128;
					Samples[outIndex + 8] = 128;
					Samples[outIndex + 16] = 128;
					Samples[outIndex + 24] = 128;
					Samples[outIndex + 32] = 128;
					Samples[outIndex + 40] = 128;
					Samples[outIndex + 48] = 128;
					Samples[outIndex + 56] = 128;
					index++;
					outIndex++;
				}
				else
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x0 -= x4;
					x4 = (x1 + x5);
					x1 -= x5;
					x5 = (x3 + x8);
					x8 -= x3;
					x3 = 277 * (x2 + x6);
					x6 = (x3 + -946 * x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x7 -= x2;
					x2 = (x0 + x6);
					x0 -= x6;
					x4 = x4 / 64;
					x5 = x5 / 64;
					x1 = x1 / 64;
					x8 = x8 / 64;
					x6 = 213 * (x4 + x5);
					x5 = (x6 + -355 * x5);
					x4 = (x6 + -71 * x4);
					x6 = 251 * (x1 + x8);
					x1 = (x6 + -301 * x1);
					x8 = (x6 + -201 * x8);
					x7 = x7 + 1024;
					x2 = x2 + 1024;
					x0 = x0 + 1024;
					x3 = x3 + 1024;
					// Column results carry more fraction bits, so +1024 and /2048 round them
					// before the level shift and the clamp.
					Samples[outIndex + 0] = (x3 + x4) / 2048 + 128;
					if (Samples[outIndex + 0] < 0)
						Samples[outIndex + 0] = 0;
					else if (Samples[outIndex + 0] > 255)
						Samples[outIndex + 0] = 255;
					Samples[outIndex + 8] = (x2 + x8) / 2048 + 128;
					if (Samples[outIndex + 8] < 0)
						Samples[outIndex + 8] = 0;
					else if (Samples[outIndex + 8] > 255)
						Samples[outIndex + 8] = 255;
					Samples[outIndex + 16] = (x0 + x1) / 2048 + 128;
					if (Samples[outIndex + 16] < 0)
						Samples[outIndex + 16] = 0;
					else if (Samples[outIndex + 16] > 255)
						Samples[outIndex + 16] = 255;
					Samples[outIndex + 24] = (x7 + x5) / 2048 + 128;
					if (Samples[outIndex + 24] < 0)
						Samples[outIndex + 24] = 0;
					else if (Samples[outIndex + 24] > 255)
						Samples[outIndex + 24] = 255;
					Samples[outIndex + 32] = (x7 - x5) / 2048 + 128;
					if (Samples[outIndex + 32] < 0)
						Samples[outIndex + 32] = 0;
					else if (Samples[outIndex + 32] > 255)
						Samples[outIndex + 32] = 255;
					Samples[outIndex + 40] = (x0 - x1) / 2048 + 128;
					if (Samples[outIndex + 40] < 0)
						Samples[outIndex + 40] = 0;
					else if (Samples[outIndex + 40] > 255)
						Samples[outIndex + 40] = 255;
					Samples[outIndex + 48] = (x2 - x8) / 2048 + 128;
					if (Samples[outIndex + 48] < 0)
						Samples[outIndex + 48] = 0;
					else if (Samples[outIndex + 48] > 255)
						Samples[outIndex + 48] = 255;
					Samples[outIndex + 56] = (x3 - x4) / 2048 + 128;
					if (Samples[outIndex + 56] < 0)
						Samples[outIndex + 56] = 0;
					else if (Samples[outIndex + 56] > 255)
						Samples[outIndex + 56] = 255;
					index++;
					outIndex++;
				}
				count--;
			}
			while (count != 0);
		}
		
		/// <summary>
		/// Half-size inverse DCT. The row pass keeps outputs 0, 2, 4 and 6 of each row, and the
		/// column pass runs only on those columns and writes rows 0, 2, 4 and 6. The result holds
		/// every second pixel at its full-size position, which is what the half-scale writers read.
		/// </summary>
		protected internal void InverseDctHalf([System.Runtime.InteropServices.In] int offset)
		{
			int x6;
			int index = 0;
			int outIndex, x1;
			int count = 8;
			int x0, x2, x3, x4, x5, x7, x8;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 1] << 7;
				x2 = Coefficients[index + 2];
				x3 = Coefficients[index + 3] * 181;
				x4 = Coefficients[index + 4] << 9;
				x5 = Coefficients[index + 5] * 181;
				x6 = Coefficients[index + 6];
				x7 = Coefficients[index + 7] << 7;
				if (x0 != 0 || x1 != 0 || x2 != 0 || x3 != 0 || x4 != 0 || x5 != 0 || x6 != 0 || x7 != 0)
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x0 -= x4;
					x4 = (x1 + x5);
					x1 -= x5;
					x5 = (x3 + x8);
					x8 -= x3;
					x3 = 277 * (x2 + x6);
					x6 = (x3 + -946 * x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x7 -= x2;
					x2 = (x0 + x6);
					x0 -= x6;
					x6 = 213 * (x4 + x5);
					x5 = (x6 + -355 * x5) / 64;
					x4 = (x6 + -71 * x4) / 64;
					x6 = 251 * (x1 + x8);
					x1 = (x6 + -301 * x1) / 64;
					x8 = (x6 + -201 * x8) / 64;
					x7 = x7 + 512;
					x2 = x2 + 512;
					x0 = x0 + 512;
					x3 = x3 + 512;
					Coefficients[index + 0] = (x3 + x4) / 1024;
					Coefficients[index + 2] = (x0 + x1) / 1024;
					Coefficients[index + 4] = (x7 - x5) / 1024;
					Coefficients[index + 6] = (x2 - x8) / 1024;
				}
				index += 8;
				count--;
			}
			while (count != 0);
			index = 0;
			outIndex = offset;
			count = 4;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 8] << 7;
				x2 = Coefficients[index + 16];
				x3 = Coefficients[index + 24] * 181;
				x4 = Coefficients[index + 32] << 9;
				x5 = Coefficients[index + 40] * 181;
				x6 = Coefficients[index + 48];
				x7 = Coefficients[index + 56] << 7;
				// An all-zero column also sets its odd neighbours (1, 9, 17 and so on) to 128.
				if (x0 == 0 && x1 == 0 && x2 == 0 && x3 == 0 && x4 == 0 && x5 == 0 && x6 == 0 && x7 == 0)
				{
					Samples[outIndex + 0] = 128;
					Samples[outIndex + 16] = 128;
					Samples[outIndex + 32] = 128;
					Samples[outIndex + 48] = 128;
					Samples[outIndex + 1] = 128;
					Samples[outIndex + 17] = 128;
					Samples[outIndex + 33] = 128;
					Samples[outIndex + 49] = 128;
					Samples[outIndex + 8] = 128;
					Samples[outIndex + 24] = 128;
					Samples[outIndex + 40] = 128;
					Samples[outIndex + 56] = 128;
					Samples[outIndex + 9] = 128;
					Samples[outIndex + 25] = 128;
					Samples[outIndex + 41] = 128;
					Samples[outIndex + 57] = 128;
					index += 2;
					outIndex += 2;
				}
				else
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x0 -= x4;
					x4 = (x1 + x5);
					x1 -= x5;
					x5 = (x3 + x8);
					x8 -= x3;
					x3 = 277 * (x2 + x6);
					x6 = (x3 + -946 * x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x7 -= x2;
					x2 = (x0 + x6);
					x0 -= x6;
					x4 = x4 / 64;
					x5 = x5 / 64;
					x1 = x1 / 64;
					x8 = x8 / 64;
					x6 = 213 * (x4 + x5);
					x5 = (x6 + -355 * x5);
					x4 = (x6 + -71 * x4);
					x6 = 251 * (x1 + x8);
					x1 = (x6 + -301 * x1);
					x8 = (x6 + -201 * x8);
					x7 = x7 + 1024;
					x2 = x2 + 1024;
					x0 = x0 + 1024;
					x3 = x3 + 1024;
					Samples[outIndex + 0] = (x3 + x4) / 2048 + 128;
					if (Samples[outIndex + 0] < 0)
						Samples[outIndex + 0] = 0;
					else if (Samples[outIndex + 0] > 255)
						Samples[outIndex + 0] = 255;
					Samples[outIndex + 16] = (x0 + x1) / 2048 + 128;
					if (Samples[outIndex + 16] < 0)
						Samples[outIndex + 16] = 0;
					else if (Samples[outIndex + 16] > 255)
						Samples[outIndex + 16] = 255;
					Samples[outIndex + 32] = (x7 - x5) / 2048 + 128;
					if (Samples[outIndex + 32] < 0)
						Samples[outIndex + 32] = 0;
					else if (Samples[outIndex + 32] > 255)
						Samples[outIndex + 32] = 255;
					Samples[outIndex + 48] = (x2 - x8) / 2048 + 128;
					if (Samples[outIndex + 48] < 0)
						Samples[outIndex + 48] = 0;
					else if (Samples[outIndex + 48] > 255)
						Samples[outIndex + 48] = 255;
					index += 2;
					outIndex += 2;
				}
				count--;
			}
			while (count != 0);
		}
		
		/// <summary>
		/// Quarter-size inverse DCT: only outputs 0 and 4 of each row, then columns 0 and 4 at rows
		/// 0 and 4. This gives the four pixels the quarter-scale writers read. Both column
		/// iterations always compute, with no all-zero shortcut.
		/// </summary>
		protected internal void InverseDctQuarter([System.Runtime.InteropServices.In] int offset)
		{
			int index = 0;
			int x7, x4, x5;
			int count = 8;
			int outIndex, x0, x1, x2, x3, x6, x8;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 1] << 7;
				x2 = Coefficients[index + 2];
				x3 = Coefficients[index + 3] * 181;
				x4 = Coefficients[index + 4] << 9;
				x5 = Coefficients[index + 5] * 181;
				x6 = Coefficients[index + 6];
				x7 = Coefficients[index + 7] << 7;
				if (x0 != 0 || x1 != 0 || x2 != 0 || x3 != 0 || x4 != 0 || x5 != 0 || x6 != 0 || x7 != 0)
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x4 = (x1 + x5);
					x5 = (x3 + x8);
					x3 = 277 * (x2 + x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x7 -= x2;
					x6 = 213 * (x4 + x5);
					x5 = (x6 + -355 * x5) / 64;
					x4 = (x6 + -71 * x4) / 64;
					x7 = x7 + 512;
					x3 = x3 + 512;
					Coefficients[index + 0] = (x3 + x4) / 1024;
					Coefficients[index + 4] = (x7 - x5) / 1024;
				}
				index += 8;
				count--;
			}
			while (count != 0);
			index = 0;
			outIndex = offset;
			count = 2;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 8] << 7;
				x2 = Coefficients[index + 16];
				x3 = Coefficients[index + 24] * 181;
				x4 = Coefficients[index + 32] << 9;
				x5 = Coefficients[index + 40] * 181;
				x6 = Coefficients[index + 48];
				x7 = Coefficients[index + 56] << 7;
				x8 = (x7 + x1);
				x1 -= x7;
				x7 = (x0 + x4);
				x4 = (x1 + x5);
				x5 = (x3 + x8);
				x3 = 277 * (x2 + x6);
				x2 = (x3 + 392 * x2);
				x3 = (x7 + x2);
				x7 -= x2;
				x4 = x4 / 64;
				x5 = x5 / 64;
				x6 = 213 * (x4 + x5);
				x5 = (x6 + -355 * x5);
				x4 = (x6 + -71 * x4);
				x7 = x7 + 1024;
				x3 = x3 + 1024;
				Samples[outIndex + 0] = (x3 + x4) / 2048 + 128;
				if (Samples[outIndex + 0] < 0)
					Samples[outIndex + 0] = 0;
				else if (Samples[outIndex + 0] > 255)
					Samples[outIndex + 0] = 255;
				Samples[outIndex + 32] = (x7 - x5) / 2048 + 128;
				if (Samples[outIndex + 32] < 0)
					Samples[outIndex + 32] = 0;
				else if (Samples[outIndex + 32] > 255)
					Samples[outIndex + 32] = 255;
				index += 4;
				outIndex += 4;
				count--;
			}
			while (count != 0);
		}
		
		/// <summary>
		/// Eighth-size inverse DCT: computes only output 0 of each row and then pixel (0,0) of the
		/// block.
		/// </summary>
		protected internal void InverseDctEighth([System.Runtime.InteropServices.In] int offset)
		{
			int index = 0;
			int x4, x3, x2;
			int count = 8;
			int outIndex, x0, x1, x5, x6, x7, x8;
			do 
			{
				x0 = Coefficients[index + 0] << 9;
				x1 = Coefficients[index + 1] << 7;
				x2 = Coefficients[index + 2];
				x3 = Coefficients[index + 3] * 181;
				x4 = Coefficients[index + 4] << 9;
				x5 = Coefficients[index + 5] * 181;
				x6 = Coefficients[index + 6];
				x7 = Coefficients[index + 7] << 7;
				if (x0 != 0 || x1 != 0 || x2 != 0 || x3 != 0 || x4 != 0 || x5 != 0 || x6 != 0 || x7 != 0)
				{
					x8 = (x7 + x1);
					x1 -= x7;
					x7 = (x0 + x4);
					x4 = (x1 + x5);
					x5 = (x3 + x8);
					x3 = 277 * (x2 + x6);
					x2 = (x3 + 392 * x2);
					x3 = (x7 + x2);
					x6 = 213 * (x4 + x5);
					x4 = (x6 + -71 * x4) / 64;
					x3 = x3 + 512;
					Coefficients[index + 0] = (x3 + x4) / 1024;
				}
				index += 8;
				count--;
			}
			while (count != 0);
			index = 0;
			outIndex = offset;
			x0 = Coefficients[index + 0] << 9;
			x1 = Coefficients[index + 8] << 7;
			x2 = Coefficients[index + 16];
			x3 = Coefficients[index + 24] * 181;
			x4 = Coefficients[index + 32] << 9;
			x5 = Coefficients[index + 40] * 181;
			x6 = Coefficients[index + 48];
			x7 = Coefficients[index + 56] << 7;
			x8 = (x7 + x1);
			x1 -= x7;
			x7 = (x0 + x4);
			x4 = (x1 + x5);
			x5 = (x3 + x8);
			x3 = 277 * (x2 + x6);
			x2 = (x3 + 392 * x2);
			x3 = (x7 + x2);
			x4 = x4 / 64;
			x5 = x5 / 64;
			x6 = 213 * (x4 + x5);
			x4 = (x6 + -71 * x4);
			x3 = x3 + 1024;
			Samples[outIndex + 0] = (x3 + x4) / 2048 + 128;
			if (Samples[outIndex + 0] < 0)
				Samples[outIndex + 0] = 0;
			else if (Samples[outIndex + 0] > 255)
				Samples[outIndex + 0] = 255;
		}
		
		/// <summary>
		/// Decodes a non-interleaved scan one block at a time, in the component's own block order,
		/// keeping coefficients in CoefficientStore. Each block is loaded into Samples[0..63] for
		/// progressive frames or cleared there otherwise, then decoded, and stored back at the
		/// MCU-relative position in blockOffset. Returns the first nonzero decoder status.
		/// </summary>
		protected internal int EmitBlocks()
		{
			int storeOffset, sampleOffset, blockOffset, status, row, col, firstComponent;
			byte tableIndex;
			int frameType = State.FrameType;
			tableIndex = State.ApproxHigh;
			int samplesPerMcu, height, width, blockRows, blockCols, mcuCols, sampling;
			BlockDecoderHolder.BlockDecoder decoder;
			// Sequential frames use the baseline decoder. Progressive AC scans use the first-pass
			// or the refinement decoder depending on ApproxHigh, and start with no pending
			// end-of-band run.
			if (frameType != 194)
				decoder = new BlockDecoderHolder.BlockDecoder(DecodeBaselineBlock);
			else
			{
				if (tableIndex == 0)
					decoder = new BlockDecoderHolder.BlockDecoder(DecodeAcFirstRun);
				else
					decoder = new BlockDecoderHolder.BlockDecoder(DecodeAcRefine);
				State.EobRun = 0;
			}
			firstComponent = State.ScanComponents[0];
			samplesPerMcu = State.SamplesPerMcu;
			// Chroma blocks sit at the end of each MCU: Cb at samplesPerMcu − 128 and Cr at
			// samplesPerMcu − 64, which is 256 and 320 in a 384-sample MCU.
			if (firstComponent == 0)
				blockOffset = 0;
			else if (firstComponent == 1)
				blockOffset = samplesPerMcu - 128;
			else
				blockOffset = samplesPerMcu - 64;
			height = State.ImageHeight;
			width = State.ImageWidth;
			blockRows = ((height + 7) >> 3);
			blockCols = ((width + 7) >> 3);
			sampling = State.SamplingMode;
			// Subsampled chroma has one block per MCU, so its block grid uses 16-pixel steps in
			// each direction where luma is doubled.
			if (firstComponent != 0)
			{
				if (sampling == 1)
				{
					blockRows = ((height + 15) >> 4);
					blockCols = ((width + 15) >> 4);
				}
				else if (sampling == 2)
				{
					blockCols = ((width + 15) >> 4);
				}
			}
			storeOffset = 0;
			sampleOffset = 0;
			mcuCols = State.McuColumns;
			for (row = 0; row <= blockRows - 1; row++)
			{
				for (col = 0; col <= blockCols - 1; col++)
				{
					if (frameType == 194)
					{
						storeOffset += blockOffset;
						LoadSamples(storeOffset, sampleOffset, 64);
						storeOffset = 0;
					}
					else
					{
						ClearSamples(sampleOffset, 64);
					}
					status = decoder.Invoke(sampleOffset, 0);
					if (status != 0)
					{
						return status;
					}
					storeOffset += blockOffset;
					StoreSamples(sampleOffset, storeOffset, 64);
					storeOffset = 0;
					// In the 2x layouts, luma alternates between an MCU's left and right Y blocks.
					// An even column nets +64, to the right block; an odd column nets
					// samplesPerMcu − 64, to the next MCU's left block. With 256 samples per MCU
					// the offsets run 0, 64, 256, 320, 512.
					blockOffset += samplesPerMcu;
					if (firstComponent == 0)
					{
						if (sampling == 1 || sampling == 2)
						{
							if ((col & 1) > 0)
							{
								blockOffset -= 64;
							}
							else
							{
								blockOffset -= samplesPerMcu - 64;
							}
						}
					}
				}
				// In the 2x2 layout each block row covers half an MCU row. After an even row, the
				// offset goes back to the bottom-left block (+128) of the row's first MCU. After
				// an odd row, it drops 128 to reach the next MCU row. The +320 corrects an odd
				// block count, where the last column left the offset on a right-hand block.
				// Example with 2 MCUs and 4 block columns: row 0 ends at 768, giving 128; row 1
				// ends at 896, giving 768.
				if (firstComponent == 0 && sampling == 1)
				{
					if ((row & 1) > 0)
					{
						if ((blockCols & 1) > 0)
						{
							blockOffset += 320;
						}
						blockOffset -= 128;
					}
					else
					{
						if ((blockCols & 1) > 0)
						{
							blockOffset += 320;
						}
						blockOffset -= (384 * mcuCols);
						blockOffset += 128;
					}
				}
			}
			return 0;
		}
		
		/// <summary>
		/// Walks every MCU of an interleaved scan: components in frame order, then each component's
		/// vertical and horizontal blocks. With firstPass it decodes each block, storing it for
		/// progressive frames; without it, it only loads stored coefficients. Either way, each
		/// block is dequantized, transformed and handed to the sample writer, so for progressive
		/// frames every scan renders the whole image again. Returns the first nonzero decoder or
		/// restart status.
		/// </summary>
		protected internal int DecodeScan([System.Runtime.InteropServices.In] bool firstPass)
		{
			int rowIncrement;
			int sampleOffset, blockBound, storeOffset, status, mcuRow, mcuCol, component, vIndex, hIndex, componentTotal;
			byte tableIndex;
			int frameType = State.FrameType;
			tableIndex = State.ApproxHigh;
			int outputOffset, samplesPerMcu, mcuCols, mcuRows, lastRow, lastCol;
			BlockDecoderHolder.BlockDecoder decoder;
			// Sequential frames use the baseline decoder; progressive DC scans use the first-pass
			// or the refinement decoder depending on ApproxHigh.
			if (frameType != 194)
				decoder = new BlockDecoderHolder.BlockDecoder(DecodeBaselineBlock);
			else if (tableIndex == 0)
				decoder = new BlockDecoderHolder.BlockDecoder(DecodeDcFirst);
			else
				decoder = new BlockDecoderHolder.BlockDecoder(DecodeDcRefine);
			mcuCols = State.McuColumns;
			mcuRows = State.McuRows;
			samplesPerMcu = State.SamplesPerMcu;
			componentTotal = State.FrameComponentCount;
			storeOffset = 0;
			sampleOffset = 0;
			State.Remaining = 0;
			outputOffset = State.Remaining;
			int hBlocks, vBlocks;
			byte quantIndex;
			int restartInterval;
			// Each MCU moves the writer offset by ComponentCount × 8; the writers for the 2x
			// layouts double it.
			int outputStep = ComponentCount << 3;
			// Jump from the end of one MCU row to the next band row, derived from Predictor.
			// Example for mode 3 with PaddedWidth 64 and 8 MCU columns: the eight MCUs advance 192
			// bytes, Predictor is 4 × 56 = 224, and the jump is 224 × 2 × 3 = 1344. The total of
			// 1536 is eight rows of 192 bytes.
			switch (State.SamplingMode)
			{
				case 2: 
					rowIncrement = (State.Predictor << 1);
					break;
				
				case 1: 
					rowIncrement = (State.Predictor << 1);
					break;
				
				case 0: 
					rowIncrement = ((State.Predictor << 1) << 1);
					break;
				
				case 3: 
					rowIncrement = ((State.Predictor << 1) * 3);
					break;
				
				default: 
					rowIncrement = 0;
					break;
			}
			for (mcuRow = 1; mcuRow <= mcuRows; mcuRow++)
			{
				// The first MCU row records the scan start and a clean decoder state in restart
				// slot 0.
				if (RestartOffsets[0] == 0)
				{
					RestartOffsets[0] = (uint)InputStream.Position;
					SavedPredictors[0][0] = 0;
					SavedPredictors[0][1] = 0;
					SavedPredictors[0][2] = 0;
					SavedBitBuffers[0] = State.BitBuffer;
					SavedBitCounts[0] = State.BitCount;
				}
				for (mcuCol = 1; mcuCol <= mcuCols; mcuCol++)
				{
					if (mcuRow == mcuRows)
					{
						lastRow = 1;
					}
					else
					{
						lastRow = 0;
					}
					if (mcuCol == mcuCols)
					{
						lastCol = 1;
					}
					else
					{
						lastCol = 0;
					}
					// A progressive DC first pass starts from zeroed coefficients; every other
					// pass continues from the stored ones.
					if (firstPass && tableIndex == 0)
					{
						ClearSamples(sampleOffset, samplesPerMcu);
					}
					else
					{
						LoadSamples(storeOffset, sampleOffset, samplesPerMcu);
					}
					for (component = 0; component <= componentTotal - 1; component++)
					{
						vBlocks = State.VSamplingFactors[component];
						hBlocks = State.HSamplingFactors[component];
						quantIndex = State.QuantSelectors[component];
						for (vIndex = 0; vIndex <= vBlocks - 1; vIndex++)
						{
							blockBound = (hBlocks - 1);
							for (hIndex = 0; hIndex <= blockBound; hIndex++)
							{
								if (firstPass)
								{
									status = decoder.Invoke(sampleOffset, component);
									if (status != 0)
									{
										return status;
									}
									if (frameType == 194)
									{
										StoreSamples(sampleOffset, storeOffset, 64);
									}
								}
								// Dequantizing and transforming in place overwrites the
								// coefficients in Samples, which is why progressive frames store
								// them before this step.
								DequantizeBlock(sampleOffset, State.QuantTables[quantIndex]);
								Transformer.Invoke(sampleOffset);
								sampleOffset += 64;
								storeOffset += 64;
							}
						}
					}
					sampleOffset = 0;
					// The writer reads every block of the MCU from Samples[0..]. The restart
					// counter is then checked, except after the very last MCU of the scan.
					State.SampleWriter.Invoke(outputOffset);
					State.McusToRestart--;
					restartInterval = State.RestartInterval;
					if (lastRow <= 0 || lastCol <= 0)
					{
						if (restartInterval > 0 && State.McusToRestart == 0)
						{
							status = HandleRestart();
							if (status != 0)
							{
								return status;
							}
						}
					}
					outputOffset += outputStep;
				}
				// Sequential frames stop after one MCU row and advance CurrentBlockRow.
				if (!IsProgressive)
				{
					if (CurrentBlockRow != -1)
						CurrentBlockRow++;
					else
						CurrentBlockRow = 0;
					break;
				}
				outputOffset += rowIncrement;
			}
			CurrentBlockRow = 0;
			return 0;
		}
		
		/// <summary>
		/// Decodes the baseline scan up to the band in CurrentRow and renders that band. It resumes
		/// at the nearest earlier row whose stream position is known, reads the stream into a
		/// memory record, and decodes from it with ReadBufferedWord. Rows before CurrentRow are
		/// decoded without rendering, only to advance the bit reader and DC predictors, and each
		/// row's start state is recorded for later calls.
		/// </summary>
		protected internal int DecodeScanRows()
		{
			Bits.BlockRecord record = default(Bits.BlockRecord);
			int bitCount;
			uint bitBuffer;
			byte size;
			int result, row, col, component, blockIndex, componentTotal, sampleOffset, outputOffset, samplesPerMcu;
			int mcuCols = State.McuColumns;
			int mcuRows = State.McuRows;
			samplesPerMcu = State.SamplesPerMcu;
			componentTotal = State.FrameComponentCount;
			sampleOffset = 0;
			State.Remaining = 0;
			outputOffset = 0;
			int lastRowFlag, lastColFlag, hSampling, vSampling;
			byte quantIndex;
			int restartInterval, decodedRow;
			uint lookup;
			int coeffIndex;
			byte codeLength, run, bits, dcTableId, acTableId;
			JpegBuffers dcTable, acTable;
			bool needsExtend;
			int dcDiff, acValue, readLength, streamPosition, nextRow, firstRow, streamSize;
			int componentBound, blockBound;
			bool atEnd = false;
			readLength = 0;
			record.Index = 0;
			streamSize = ((int)InputStream.Size);
			if (mcuRows == CurrentRow - 1)
				sampleOffset = 0;
			// No start is known for this row. If none is known at all, the scan begins here at row
			// 0; otherwise the search walks back to the closest recorded row and restores its
			// predictors and bit state.
			if (RestartOffsets[CurrentRow] == 0)
			{
				if (RestartOffsets[0] == 0)
				{
					streamPosition = ((int)InputStream.Position);
					RestartOffsets[0] = (uint)streamPosition;
					SavedPredictors[0][0] = 0;
					SavedPredictors[0][1] = 0;
					SavedPredictors[0][2] = 0;
					SavedBitBuffers[0] = State.BitBuffer;
					SavedBitCounts[0] = State.BitCount;
					decodedRow = 0;
				}
				else
				{
					decodedRow = CurrentRow - 1;
					for (; RestartOffsets[decodedRow] == 0; decodedRow--)
						;
					streamPosition = ((int)RestartOffsets[decodedRow]);
					InputStream.Position = streamPosition;
					State.BitBuffer = SavedBitBuffers[decodedRow];
					State.BitCount = SavedBitCounts[decodedRow];
					State.DcPredictors[0] = SavedPredictors[decodedRow][0];
					State.DcPredictors[1] = SavedPredictors[decodedRow][1];
					State.DcPredictors[2] = SavedPredictors[decodedRow][2];
					State.McusToRestart = State.RestartInterval;
				}
			}
			else
			{
				// The start is known: restore its state, and size the read as the gap to the next
				// recorded row or to the end of the stream.
				decodedRow = CurrentRow;
				nextRow = decodedRow + 1;
				streamPosition = ((int)RestartOffsets[CurrentRow]);
				InputStream.Position = streamPosition;
				State.BitBuffer = SavedBitBuffers[CurrentRow];
				State.BitCount = SavedBitCounts[CurrentRow];
				State.DcPredictors[0] = SavedPredictors[CurrentRow][0];
				State.DcPredictors[1] = SavedPredictors[CurrentRow][1];
				State.DcPredictors[2] = SavedPredictors[CurrentRow][2];
				State.McusToRestart = State.RestartInterval;
				if (nextRow == mcuRows)
					readLength = streamSize - ((int)RestartOffsets[CurrentRow]);
				else if (RestartOffsets[nextRow] != 0)
					readLength = ((int)(RestartOffsets[nextRow] - RestartOffsets[decodedRow]));
			}
			int defaultLength;
			// Unknown length: read one MCU row's worth of raw bytes (components × PaddedWidth ×
			// 8), clipped to the end of the stream, which also sets atEnd so no later refill reads
			// past it.
			if (readLength == 0)
			{
				defaultLength = ((componentTotal * State.PaddedWidth) << 3);
				readLength = defaultLength;
				if (readLength > streamSize - streamPosition)
				{
					readLength = streamSize - streamPosition;
					atEnd = true;
				}
			}
			{
				// The 16 spare bytes let ReadBufferedWord look up to two bytes past the data read.
				int newSize = readLength + 16;
				byte[] oldData = record.Data;
				record.Data = new byte[newSize < 0 ? 0 : newSize];
				int count;
				if (oldData != null)
				{
					if ((count = oldData.Length) > newSize)
						count = newSize;
					if (count > 0)
						System.Array.Copy((System.Array)oldData, (System.Array)record.Data, count);
				}
			}
			InputStream.Read(ref record.Data, readLength);
			bitBuffer = State.BitBuffer;
			bitCount = State.BitCount;
			firstRow = decodedRow;
			for (row = firstRow; row <= mcuRows; row++)
			{
				// Each later row refills the record from the point where the previous row's
				// decoding stopped.
				if (row > firstRow && !atEnd)
				{
					streamPosition += record.Index;
					InputStream.Position = streamPosition;
					if (readLength > streamSize - streamPosition)
					{
						readLength = streamSize - streamPosition;
						atEnd = true;
					}
					InputStream.Read(ref record.Data, readLength);
					record.Index = 0;
				}
				// First visit to this row: record where its data begins, along with the predictor
				// and bit state, so a later call can jump straight here.
				if (RestartOffsets[row] == 0)
				{
					decodedRow++;
					RestartOffsets[row] = (uint)(streamPosition + record.Index);
					SavedPredictors[row][0] = State.DcPredictors[0];
					SavedPredictors[row][1] = State.DcPredictors[1];
					SavedPredictors[row][2] = State.DcPredictors[2];
					SavedBitBuffers[row] = bitBuffer;
					SavedBitCounts[row] = bitCount;
				}
				if ((decodedRow + 1) == mcuRows)
				{
					lastRowFlag = 1;
				}
				else
				{
					lastRowFlag = 0;
				}
				for (col = 1; col <= mcuCols; col++)
				{
					if (col == mcuCols)
					{
						lastColFlag = 1;
					}
					else
					{
						lastColFlag = 0;
					}
					ClearSamples(sampleOffset, samplesPerMcu);
					componentBound = (componentTotal - 1);
					for (component = 0; component <= componentBound; component++)
					{
						vSampling = State.VSamplingFactors[component];
						hSampling = State.HSamplingFactors[component];
						quantIndex = State.QuantSelectors[component];
						dcTableId = State.DcSelectors[component];
						acTableId = State.AcSelectors[component];
						dcTable = State.HuffmanLookup[0, dcTableId];
						acTable = State.HuffmanLookup[1, acTableId];
						blockBound = (vSampling * hSampling) - 1;
						for (blockIndex = 0; blockIndex <= blockBound; blockIndex++)
						{
							// Same Huffman and sign-extension steps as DecodeBaselineBlock, but
							// taking words from the in-memory record.
							if (bitCount < 16)
							{
								ReadBufferedWord(ref record);
								bitBuffer |= (uint)record.Count << (16 - bitCount);
								bitCount += 16;
							}
							lookup = ((bitBuffer >> 16) & 0x0000FFFF);
							codeLength = dcTable.Y[lookup];
							size = dcTable.Cr[lookup];
							bitBuffer = bitBuffer << codeLength;
							bitCount -= codeLength;
							if (bitCount < size)
							{
								ReadBufferedWord(ref record);
								bitBuffer |= (uint)record.Count << (16 - bitCount);
								bitCount += 16;
							}
							needsExtend = ((bitBuffer & 0x80000000) == 0x00000000);
							if (size == 0)
							{
								dcDiff = 0;
							}
							else
							{
								dcDiff = (int)(bitBuffer >> (32 - size));
							}
							bitBuffer = bitBuffer << size;
							bitCount -= size;
							if (needsExtend)
							{
								dcDiff += LorlaRel.NDK.Units.GisFileJPEG.ExtendTable[size];
							}
							Samples[sampleOffset] = dcDiff + State.DcPredictors[component];
							State.DcPredictors[component] = Samples[sampleOffset];
							for (coeffIndex = sampleOffset + 1; coeffIndex < (sampleOffset + 64); coeffIndex++)
							{
								if (bitCount < 16)
								{
									ReadBufferedWord(ref record);
									bitBuffer |= (uint)record.Count << (16 - bitCount);
									bitCount += 16;
								}
								lookup = ((bitBuffer >> 16) & 0x0000FFFF);
								codeLength = acTable.Y[lookup];
								size = acTable.Cr[lookup];
								bitBuffer = bitBuffer << codeLength;
								bitCount -= codeLength;
								run = (byte)((int)((uint)size >> 4));
								bits = (byte)(size & 15);
								if (bits > 0)
								{
									if (run > 0)
									{
										coeffIndex = coeffIndex + run;
									}
									if (bitCount < bits)
									{
										ReadBufferedWord(ref record);
										bitBuffer |= (uint)record.Count << (16 - bitCount);
										bitCount += 16;
									}
									acValue = (int)(bitBuffer >> (32 - bits));
									needsExtend = ((bitBuffer & 0x80000000) == 0x00000000);
									bitBuffer = bitBuffer << bits;
									bitCount -= bits;
									if (needsExtend)
									{
										acValue += LorlaRel.NDK.Units.GisFileJPEG.ExtendTable[bits];
									}
									Samples[coeffIndex] = acValue;
								}
								else
								{
									if (run != 15)
									{
										break;
									}
									coeffIndex = coeffIndex + 15;
								}
							}
							// Rows before the target only advance the stream. From the target row
							// on, blocks are rendered and the sample offset advances.
							if (decodedRow >= CurrentRow)
							{
								DequantizeBlock(sampleOffset, State.QuantTables[quantIndex]);
								Transformer.Invoke(sampleOffset);
								sampleOffset += 64;
							}
						}
					}
					if (decodedRow >= CurrentRow)
					{
						sampleOffset = 0;
						State.SampleWriter.Invoke(outputOffset);
					}
					State.McusToRestart--;
					restartInterval = State.RestartInterval;
					if (lastRowFlag <= 0 || lastColFlag <= 0)
					{
						if (restartInterval > 0 && State.McusToRestart == 0)
						{
							// Restart: the stream is placed just after the bytes already copied
							// into the record, and HandleRestart works on the stream. AlignToByte
							// pushes back whole unread bytes and ReadMarkerCode reads the marker.
							// The net MarkerBytes is then added to the record index, and the bit
							// buffer starts empty.
							InputStream.Position = streamPosition + record.Index;
							MarkerBytes = 0;
							State.BitBuffer = bitBuffer;
							State.BitCount = bitCount;
							HandleRestart();
							if (MarkerBytes != 0)
							{
								record.Index = record.Index + MarkerBytes;
							}
							bitBuffer = (uint)0;
							bitCount = 0;
						}
					}
					if (decodedRow >= CurrentRow)
					{
						outputOffset += ComponentCount << 3;
					}
				}
				// Once the target row is done, the next row's start state is recorded if that row
				// is in range and not yet known, and the loop stops.
				if (row == CurrentRow)
				{
					CurrentBlockRow = CurrentRow;
					decodedRow = CurrentRow + 1;
					if (decodedRow < BlockCount && RestartOffsets[decodedRow] == 0)
					{
						RestartOffsets[decodedRow] = (uint)(streamPosition + record.Index);
						SavedPredictors[decodedRow][0] = State.DcPredictors[0];
						SavedPredictors[decodedRow][1] = State.DcPredictors[1];
						SavedPredictors[decodedRow][2] = State.DcPredictors[2];
						SavedBitBuffers[decodedRow] = bitBuffer;
						SavedBitCounts[decodedRow] = bitCount;
					}
					break;
				}
			}
			{
				byte[] oldData = record.Data;
				record.Data = new byte[0];
				int count;
				if (oldData != null)
				{
					if ((count = oldData.Length) > 0)
						count = 0;
					if (count > 0)
						System.Array.Copy((System.Array)oldData, (System.Array)record.Data, count);
				}
			}
			// Saves the bit reader and leaves the stream just after the bytes this call consumed.
			State.BitBuffer = bitBuffer;
			State.BitCount = bitCount;
			InputStream.Position = streamPosition + record.Index;
			result = 0;
			return result;
		}
		
		/// <summary>
		/// Discards the partial byte in the bit buffer and returns the whole unread bytes to the
		/// stream. With 21 buffered bits, the top 5 are dropped and 2 bytes are given back. A byte
		/// equal to 255 steps back two positions, because a stuffed zero followed it in the stream.
		/// MarkerBytes drops with each step.
		/// </summary>
		protected internal void AlignToByte()
		{
			int bits;
			uint buffer = State.BitBuffer;
			bits = State.BitCount;
			buffer = buffer << (bits & 0x07);
			bits &= 248;
			if (bits != 0)
			{
				buffer = buffer >> (32 - bits);
			}
			else
				buffer = 0;
			if (bits > 0)
			{
				do 
				{
					if ((buffer & 0xFF) != 0xFF)
					{
						InputStream.Position = InputStream.Position - 1;
						MarkerBytes--;
					}
					else
					{
						InputStream.Position = InputStream.Position - 1;
						InputStream.Position = InputStream.Position - 1;
						MarkerBytes -= 2;
					}
					buffer = buffer >> 8;
					bits -= 8;
				}
				while (bits > 0);
			}
			State.BitBuffer = 0;
			State.BitCount = 0;
		}
		
		/// <summary>
		/// Fills buffer with count pixels of image row row as blue, green, red bytes and returns
		/// the number of bytes written. The source column is ScaleValue × column. The needed band
		/// is decoded first if it is not already in OutputBuffer.
		/// </summary>
		protected internal int ReadPixelRows([System.Runtime.InteropServices.In] byte[] buffer, [System.Runtime.InteropServices.In] int row, [System.Runtime.InteropServices.In] int column, [System.Runtime.InteropServices.In] int count)
		{
			int outIndex, srcIndex, red, green, result, luma, luma0, luma1, chromaB, chromaR, blue;
			bool skipFirst;
			int startColumn, minimum, blockRow, rowInBlock, rowBase;
			blockRow = (row / BlockWidth);
			rowBase = (blockRow * BlockWidth);
			rowInBlock = (row - rowBase);
			int scaledColumn, step, written, remaining;
			// Rows past the last band are served from the last row that holds data at the current
			// scale. For 8-pixel bands that is row 4 at scale 4, 6 at scale 2, 0 at scale 8 and 7
			// at scale 1; for 16-pixel bands it is 12, 14, 8 and 15.
			if (blockRow >= BlockCount)
			{
				blockRow = BlockCount - 1;
				if (BlockWidth == 8)
				{
					switch (ScaleValue)
					{
						case 4: 
							rowInBlock = 4;
							break;
						
						case 2: 
							rowInBlock = 6;
							break;
						
						default: 
							if (ScaleValue == 8)
								rowInBlock = 0;
							else
								rowInBlock = 7;
							break;
					}
				}
				else
				{
					switch (ScaleValue)
					{
						case 4: 
							rowInBlock = 12;
							break;
						
						case 2: 
							rowInBlock = 14;
							break;
						
						default: 
							if (ScaleValue == 8)
								rowInBlock = 8;
							else
								rowInBlock = 15;
							break;
					}
				}
			}
			// With several band slots, a band already decoded at this scale or a finer one
			// (RowState between 1 and ScaleValue) is reused by pointing BufferOffset at it. If the
			// current band was decoded coarser than the scale now in use, CurrentBlockRow is
			// bumped so the band is decoded again.
			if (blockRow != CurrentBlockRow)
			{
				if (BufferCount > 1)
				{
					int stateLength = (RowState != null ? RowState.Length : 0);
					if (blockRow > stateLength - 1)
					{
						blockRow = stateLength - 1;
					}
					if (RowState[blockRow] > 0 && RowState[blockRow] <= ScaleValue)
					{
						BufferOffset = RowStride * blockRow;
						CurrentBlockRow = blockRow;
					}
				}
				else
				{
					BufferOffset = 0;
				}
			}
			else if (BufferCount > 1 && RowState[blockRow] > 0 && RowState[blockRow] > ScaleValue)
			{
				CurrentBlockRow++;
			}
			// Band not available: claim its slot, tag it with the scale, then decode. After
			// ReleaseBuffers the buffers are rebuilt first, and a progressive file rewinds to
			// RestartOffsets[0] and starts over. InitializeDecoder then reads the remaining
			// markers, which for a progressive file decodes all scans; baseline files decode just
			// this band through DecodeScanRows.
			if (blockRow != CurrentBlockRow)
			{
				if (BufferCount > 1)
				{
					BufferOffset = RowStride * blockRow;
					RowState[blockRow] = ScaleValue;
				}
				else
				{
					BufferOffset = 0;
				}
				CurrentRow = blockRow;
				if (CurrentBlockRow == BlockCount)
				{
					EnsureBuffers();
					if (IsProgressive)
					{
						InputStream.Position = (int)RestartOffsets[0];
						CurrentBlockRow = -1;
					}
				}
				if (CurrentBlockRow == -1)
				{
					InitializeDecoder();
				}
				if (!IsProgressive)
				{
					DecodeScanRows();
				}
			}
			// Three-byte pixels are converted from YCbCr with fixed-point factors scaled by 1024,
			// or the stored bytes are copied when ColorMode is nonzero.
			if (ComponentCount == 3)
			{
				scaledColumn = ScaleValue * column;
				srcIndex = 3 * (rowInBlock * State.PaddedWidth + scaledColumn) + BufferOffset;
				outIndex = 0;
				if (ColorMode == 0)
				{
					remaining = count;
					if (remaining >= 1)
					{
						do 
						{
							luma = OutputBuffer[srcIndex + 0] << 10;
							chromaB = OutputBuffer[srcIndex + 1] - 128;
							chromaR = OutputBuffer[srcIndex + 2] - 128;
							srcIndex += (ScaleValue * 3);
							red = (luma + 1436 * chromaR) / 1024;
							green = (luma - 352 * chromaB - 731 * chromaR) / 1024;
							blue = (luma + 1815 * chromaB) / 1024;
							// Four-component frames are inverted after adding the minimum, less a
							// third of itself in integer division. Example: 100, 50 and 200 have
							// minimum 50, reduced to 34, giving 121, 171 and 21.
							if (State.FrameComponentCount == 4)
							{
								minimum = System.Math.Min(red, green);
								minimum = System.Math.Min(minimum, blue);
								minimum -= minimum / 3;
								red = (int)(255 - (red + minimum));
								green = (int)(255 - (green + minimum));
								blue = (int)(255 - (blue + minimum));
							}
							if (red < 0)
								red = 0;
							else if (red > 255)
								red = 255;
							if (green < 0)
								green = 0;
							else if (green > 255)
								green = 255;
							if (blue < 0)
								blue = 0;
							else if (blue > 255)
								blue = 255;
							buffer[outIndex] = (byte)blue;
							outIndex++;
							buffer[outIndex] = (byte)green;
							outIndex++;
							buffer[outIndex] = (byte)red;
							outIndex++;
							remaining--;
						}
						while (remaining != 0);
					}
				}
				else
				{
					remaining = count;
					if (remaining >= 1)
					{
						do 
						{
							if (ColorMode == 2)
							{
								red = OutputBuffer[srcIndex + 0];
								green = OutputBuffer[srcIndex + 1];
								blue = OutputBuffer[srcIndex + 2];
							}
							else
							{
								blue = OutputBuffer[srcIndex + 0];
								green = OutputBuffer[srcIndex + 1];
								red = OutputBuffer[srcIndex + 2];
							}
							srcIndex += (ScaleValue * 3);
							buffer[outIndex] = (byte)blue;
							outIndex++;
							buffer[outIndex] = (byte)green;
							outIndex++;
							buffer[outIndex] = (byte)red;
							outIndex++;
							remaining--;
						}
						while (remaining != 0);
					}
				}
			}
			else if (ScaleValue == 1)
			{
				// Full-scale two-byte pixels come in pairs that share Cb and Cr. An odd start
				// column begins at the pair's first pixel and drops it.
				scaledColumn = column;
				startColumn = scaledColumn;
				if ((startColumn & 1) == 1)
				{
					startColumn--;
					skipFirst = true;
				}
				else
				{
					skipFirst = false;
				}
				srcIndex = 2 * (rowInBlock * State.PaddedWidth + startColumn) + BufferOffset;
				outIndex = 0;
				written = 0;
				do 
				{
					luma0 = OutputBuffer[srcIndex] << 10;
					srcIndex++;
					chromaB = OutputBuffer[srcIndex] - 128;
					srcIndex++;
					luma1 = OutputBuffer[srcIndex] << 10;
					srcIndex++;
					chromaR = OutputBuffer[srcIndex] - 128;
					srcIndex++;
					if (!skipFirst)
					{
						red = (luma0 + 1436 * chromaR) / 1024;
						green = (luma0 - 352 * chromaB - 731 * chromaR) / 1024;
						blue = (luma0 + 1815 * chromaB) / 1024;
						if (red < 0)
							red = 0;
						else if (red > 255)
							red = 255;
						if (green < 0)
							green = 0;
						else if (green > 255)
							green = 255;
						if (blue < 0)
							blue = 0;
						else if (blue > 255)
							blue = 255;
						buffer[outIndex] = (byte)blue;
						outIndex++;
						buffer[outIndex] = (byte)green;
						outIndex++;
						buffer[outIndex] = (byte)red;
						outIndex++;
						written++;
					}
					else
					{
						skipFirst = false;
					}
					if (written >= count)
						break;
					red = (luma1 + 1436 * chromaR) / 1024;
					green = (luma1 - 352 * chromaB - 731 * chromaR) / 1024;
					blue = (luma1 + 1815 * chromaB) / 1024;
					if (red < 0)
						red = 0;
					else if (red > 255)
						red = 255;
					if (green < 0)
						green = 0;
					else if (green > 255)
						green = 255;
					if (blue < 0)
						blue = 0;
					else if (blue > 255)
						blue = 255;
					buffer[outIndex] = (byte)blue;
					outIndex++;
					buffer[outIndex] = (byte)green;
					outIndex++;
					buffer[outIndex] = (byte)red;
					outIndex++;
					written++;
				}
				while (written < count);
			}
			else
			{
				// Scaled two-byte pixels: the writers placed each kept sample's luma at +0 and its
				// chroma at +1 and +3, with 2 × ScaleValue bytes between samples.
				startColumn = ScaleValue * column;
				srcIndex = 2 * (rowInBlock * State.PaddedWidth + startColumn) + BufferOffset;
				outIndex = 0;
				written = 0;
				step = 2 * ScaleValue;
				do 
				{
					luma0 = OutputBuffer[srcIndex] << 10;
					chromaB = OutputBuffer[srcIndex + 1] - 128;
					chromaR = OutputBuffer[srcIndex + 3] - 128;
					srcIndex += step;
					red = (luma0 + 1436 * chromaR) / 1024;
					green = (luma0 - 352 * chromaB - 731 * chromaR) / 1024;
					blue = (luma0 + 1815 * chromaB) / 1024;
					if (red < 0)
						red = 0;
					else if (red > 255)
						red = 255;
					if (green < 0)
						green = 0;
					else if (green > 255)
						green = 255;
					if (blue < 0)
						blue = 0;
					else if (blue > 255)
						blue = 255;
					buffer[outIndex] = (byte)blue;
					outIndex++;
					buffer[outIndex] = (byte)green;
					outIndex++;
					buffer[outIndex] = (byte)red;
					outIndex++;
					written++;
				}
				while (written < count);
			}
			result = outIndex;
			return result;
		}
		
		/// <summary>
		/// When no scan is in progress, records the scan-data start for progressive files and
		/// resets the restart and bit-reader state. McusToRestart at Int32.MaxValue keeps restarts
		/// from firing unless a DRI segment sets an interval. Then keeps reading markers from the
		/// current position. Returns 85 without State.
		/// </summary>
		protected internal int InitializeDecoder()
		{
			ushort status;
			if (State != null)
			{
				if (CurrentBlockRow == -1)
				{
					if (IsProgressive && RestartOffsets[0] == 0)
					{
						RestartOffsets[0] = (uint)InputStream.Position;
					}
					State.RestartInterval = 0;
					State.McusToRestart = Int32.MaxValue;
					State.BitBuffer = 0;
					State.BitCount = 0;
					State.Offset = 0;
				}
				status = (ushort)ProcessMarkers(false);
			}
			else
			{
				status = 85;
			}
			int result = status;
			return result;
		}
		
		/// <summary>
		/// Rewinds to the start of the file and parses again up to the frame header, where
		/// ProcessMarkers returns, forgetting every recorded row start and band. Also stores the
		/// dormant mode that ReadFrameHeader uses to choose the number of band slots. Returns 85
		/// without State.
		/// </summary>
		protected internal int ResetDecoder([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_LayerDormantMode mode)
		{
			int index, lastOffset, lastState, result;
			if (State != null)
			{
				DormantMode = mode;
				State.FrameRead = false;
				InputStream.Position = 0;
				CurrentBlockRow = -1;
				if (RestartOffsets != null)
				{
					if (RestartOffsets[0] != 0)
					{
						uint[] offsets = RestartOffsets;
						lastOffset = (int)((offsets != null ? offsets.Length : 0) - 1);
						for (index = 0; index <= lastOffset; index++)
						{
							RestartOffsets[index] = 0;
						}
					}
					if (RowState != null)
					{
						lastState = BufferCount - 1;
						for (index = 0; index <= lastState; index++)
						{
							RowState[index] = 0;
						}
					}
				}
				result = ProcessMarkers(true);
			}
			else
			{
				result = 85;
			}
			return result;
		}
		
		/// <summary>
		/// Rewinds without discarding the frame when a scan start is recorded. It keeps the frame
		/// marked as read and the scan start, clears the other row starts, the DC predictors and
		/// the band tags, and skips header parsing. Without a recorded start it clears the band
		/// tags and parses again from the start of image. Returns 85 without State.
		/// </summary>
		protected internal int SeekToStart([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_LayerDormantMode mode)
		{
			int index, lastState, lastOffset;
			bool readHeaders;
			int result;
			if (State != null)
			{
				readHeaders = true;
				State.FrameRead = false;
				InputStream.Position = 0;
				CurrentBlockRow = -1;
				if (RestartOffsets != null && RestartOffsets[0] != 0)
				{
					readHeaders = false;
					// The stored start decides the path: above 700 falls back to ResetDecoder,
					// exactly 320 leaves the stream at 0, and any other value seeks to it.
					if (RestartOffsets[0] != 320)
					{
						if (RestartOffsets[0] > 700)
						{
							return ResetDecoder(mode);
						}
						InputStream.Position = (int)RestartOffsets[0];
					}
					State.FrameRead = true;
					uint[] offsets = RestartOffsets;
					lastOffset = (int)((offsets != null ? offsets.Length : 0) - 1);
					for (index = 1; index <= lastOffset; index++)
					{
						RestartOffsets[index] = 0;
					}
					State.DcPredictors[0] = 0;
					State.DcPredictors[1] = 0;
					State.DcPredictors[2] = 0;
					State.RestartIndex = 0;
				}
				if (RowState != null)
				{
					lastState = BufferCount - 1;
					for (index = 0; index <= lastState; index++)
					{
						RowState[index] = 0;
					}
				}
				if (readHeaders)
				{
					result = ProcessMarkers(true);
				}
				else
				{
					result = 0;
				}
			}
			else
			{
				result = 85;
			}
			return result;
		}
		
		/// <summary>
		/// Frees the large memory while keeping what is needed to rebuild it: the Huffman lookup
		/// arrays (their counts and symbols stay), the progressive coefficient store, the pixel
		/// buffer and the band tags. Setting CurrentBlockRow to BlockCount makes ReadPixelRows call
		/// EnsureBuffers before the next decode. Does nothing if no scan has started.
		/// </summary>
		protected internal void ReleaseBuffers()
		{
			if (CurrentBlockRow != -1)
			{
				int tableId;
				int tableClass = 0;
				do 
				{
					tableId = 0;
					do 
					{
						if (State.HuffmanLookup[tableClass, tableId] != null)
						{
							State.HuffmanLookup[tableClass, tableId].Cr = null;
							State.HuffmanLookup[tableClass, tableId].Y = null;
						}
						tableId++;
					}
					while (tableId != 4);
					tableClass++;
				}
				while (tableClass != 2);
				if (IsProgressive)
				{
					CoefficientStore = null;
				}
				BufferCount = 1;
				BufferSize = RowStride;
				RowState = null;
				OutputBuffer = null;
				CurrentBlockRow = BlockCount;
			}
		}
		
		/// <summary>
		/// Rebuilds what ReleaseBuffers freed: the pixel buffer at BufferSize, band tags for
		/// BufferCount slots, the progressive coefficient store, and the Y and Cr arrays of every
		/// defined Huffman table. The tables are rebuilt with the same canonical code walk as
		/// ReadHuffmanTable.
		/// </summary>
		protected internal void EnsureBuffers()
		{
			if (OutputBuffer == null)
			{
				int bitLength, fill, codeIndex, fillCount, symbolIndex;
				ushort code, huffCode;
				byte codeCount;
				{
					int newSize = BufferSize;
					byte[] oldBuffer = OutputBuffer;
					OutputBuffer = new byte[newSize < 0 ? 0 : newSize];
					int count;
					if (oldBuffer != null)
					{
						if ((count = oldBuffer.Length) > newSize)
							count = newSize;
						if (count > 0)
							System.Array.Copy((System.Array)oldBuffer, (System.Array)OutputBuffer, count);
					}
				}
				{
					int newSize = BufferCount;
					int[] oldState = RowState;
					RowState = new int[newSize < 0 ? 0 : newSize];
					int count;
					if (oldState != null)
					{
						if ((count = oldState.Length) > newSize)
							count = newSize;
						if (count > 0)
							System.Array.Copy((System.Array)oldState, (System.Array)RowState, count);
					}
				}
				if (IsProgressive && (CoefficientStore == null))
				{
					int newSize = State.McuRows * State.McuColumns * State.SamplesPerMcu;
					short[] oldStore = CoefficientStore;
					CoefficientStore = new short[newSize < 0 ? 0 : newSize];
					int count;
					if (oldStore != null)
					{
						if ((count = oldStore.Length) > newSize)
							count = newSize;
						if (count > 0)
							System.Array.Copy((System.Array)oldStore, (System.Array)CoefficientStore, count);
					}
				}
				int tableClass = 0;
				do 
				{
					int tableId = 0;
					do 
					{
						JpegBuffers table;
						if (State.HuffmanLookup[tableClass, tableId] != null)
						{
							table = State.HuffmanLookup[tableClass, tableId];
							if (table.Y == null)
							{
								{
									byte[] oldLengths = table.Y;
									table.Y = new byte[65536];
									int count;
									if (oldLengths != null)
									{
										if ((count = oldLengths.Length) > 65536)
											count = 65536;
										if (count > 0)
											System.Array.Copy((System.Array)oldLengths, (System.Array)table.Y, count);
									}
								}
								{
									byte[] oldValues = table.Cr;
									table.Cr = new byte[65536];
									int count;
									if (oldValues != null)
									{
										if ((count = oldValues.Length) > 65536)
											count = 65536;
										if (count > 0)
											System.Array.Copy((System.Array)oldValues, (System.Array)table.Cr, count);
									}
								}
								huffCode = 0;
								bitLength = 1;
								do 
								{
									codeCount = (byte)table.Cb[bitLength];
									for (codeIndex = 1; codeIndex <= codeCount; codeIndex++)
									{
										fillCount = ((ushort)(1 << (16 - bitLength))) - 1;
										for (fill = 0; fill <= fillCount; fill++)
										{
											code = (ushort)((huffCode << (16 - bitLength)) | fill);
											table.Y[code] = (byte)bitLength;
										}
										huffCode++;
									}
									if (bitLength < 16)
										huffCode <<= 1;
									bitLength++;
								}
								while (bitLength != 17);
								huffCode = 0;
								symbolIndex = 0;
								bitLength = 1;
								do 
								{
									codeCount = (byte)table.Cb[bitLength];
									for (codeIndex = 1; codeIndex <= codeCount; codeIndex++)
									{
										fillCount = ((ushort)(1 << (16 - bitLength))) - 1;
										for (fill = 0; fill <= fillCount; fill++)
										{
											code = (ushort)((huffCode << (16 - bitLength)) | fill);
											table.Cr[code] = (byte)table.Alpha[symbolIndex];
										}
										symbolIndex++;
										huffCode++;
									}
									if (bitLength < 16)
										huffCode <<= 1;
									bitLength++;
								}
								while (bitLength != 17);
							}
						}
						tableId++;
					}
					while (tableId != 4);
					tableClass++;
				}
				while (tableClass != 2);
			}
		}
		
		/// <summary>
		/// Frees the input stream through GisDefs.FreeObject, empties every Huffman table's arrays
		/// and frees the tables, and releases State. IsDisposed makes later calls do nothing.
		/// </summary>
		public virtual void Dispose()
		{
			if (!IsDisposed)
			{
				OutputBuffer = null;
				int tableId, tableClass;
				object stream = InputStream;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref stream);
				InputStream = stream as Elrevia.Vcl.TStream;
				tableClass = 0;
				do 
				{
					tableId = 0;
					do 
					{
						if (State.HuffmanLookup[tableClass, tableId] != null)
						{
							JpegBuffers table = State.HuffmanLookup[tableClass, tableId];
							{
								byte[] oldValues = table.Cr;
								table.Cr = new byte[0];
								int count;
								if (oldValues != null)
								{
									if ((count = oldValues.Length) > 0)
										count = 0;
									if (count > 0)
										System.Array.Copy((System.Array)oldValues, (System.Array)table.Cr, count);
								}
							}
							{
								byte[] oldLengths = table.Y;
								table.Y = new byte[0];
								int count;
								if (oldLengths != null)
								{
									if ((count = oldLengths.Length) > 0)
										count = 0;
									if (count > 0)
										System.Array.Copy((System.Array)oldLengths, (System.Array)table.Y, count);
								}
							}
							{
								byte[] oldCounts = table.Cb;
								table.Cb = new byte[0];
								int count;
								if (oldCounts != null)
								{
									if ((count = oldCounts.Length) > 0)
										count = 0;
									if (count > 0)
										System.Array.Copy((System.Array)oldCounts, (System.Array)table.Cb, count);
								}
							}
							{
								byte[] oldSymbols = table.Alpha;
								table.Alpha = new byte[0];
								int count;
								if (oldSymbols != null)
								{
									if ((count = oldSymbols.Length) > 0)
										count = 0;
									if (count > 0)
										System.Array.Copy((System.Array)oldSymbols, (System.Array)table.Alpha, count);
								}
							}
							State.HuffmanLookup[tableClass, tableId].Free();
						}
						tableId++;
					}
					while (tableId != 4);
					tableClass++;
				}
				while (tableClass != 2);
				State.Release();
				IsDisposed = true;
			}
		}
		
		/// <summary>
		/// Reading returns the active step. Writing goes through SetScale, so the stored value is
		/// 1, 2, 4 or 8 rather than the value assigned.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public int Scale
		{
			get
			{
				int result = this.ScaleValue;
				return result;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				SetScale(value);
			}
		}

		/// <summary>
		/// Write-only; it sets ColorMode for ReadPixelRows.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public int ColorOrder
		{
			set
			{
				this.ColorMode = value;
			}
		}

		/// <summary>
		/// True once decoding has recorded the scan start.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public bool IsReady
		{
			get
			{
				bool result = CheckReady();
				return result;
			}
		}

		/// <summary>
		/// Like the class-reference members below, delegates to TObjectHelper.
		/// </summary>
		public void FreeInstance()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static System.String GetClassName(JpegDecoder.MetaClass metaClass)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(metaClass);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static bool HasClassName(JpegDecoder.MetaClass metaClass, [System.Runtime.InteropServices.In] System.String name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(metaClass, name);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetParentClass(JpegDecoder.MetaClass metaClass)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(metaClass);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static System.Type GetClassInfo(JpegDecoder.MetaClass metaClass)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(metaClass);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static bool InheritsFromClass(JpegDecoder.MetaClass metaClass, Elrevia.Delphi.ClassRef parent)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(metaClass, parent);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static System.Reflection.MemberInfo FindMethodAddress(JpegDecoder.MetaClass metaClass, [System.Runtime.InteropServices.In] System.String name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(metaClass, name);
		}
		
		[Elrevia.Delphi.TMethod(4)]
		public static System.String GetMethodName(JpegDecoder.MetaClass metaClass, System.Reflection.MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(metaClass, method);
		}
		
		public System.Object GetFieldAddress([System.Runtime.InteropServices.In] System.String name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		
		public void Dispatch(ref System.Object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		
		/// <summary>
		/// Assembles the next 16 bits from the in-memory record into Count, skipping stuffed bytes:
		/// after a 255, the following zero is not data. Bytes 255, 0, 18 give 0xFF12 and advance
		/// Index by 3. A 255 in the low byte adds one more skipped byte.
		/// </summary>
		private static void ReadBufferedWord([System.Runtime.InteropServices.In] ref Bits.BlockRecord record)
		{
			int skipped = 0;
			if (record.Data[record.Index] == 255)
			{
				record.Count = record.Data[record.Index + 2];
				skipped++;
			}
			else
				record.Count = record.Data[record.Index + 1];
			record.Count = (ushort)(record.Count | (record.Data[record.Index] << 8));
			if ((byte)record.Count == 255)
			{
				skipped++;
			}
			record.Index = record.Index + (2 + skipped);
		}

		/// <summary>
		/// Class reference for JpegDecoder. Instance is created once, and CreateInstance returns a
		/// new decoder.
		/// </summary>
		[System.CLSCompliant(false), System.Runtime.InteropServices.ComVisible(false)]
		public class MetaClass : Elrevia.Delphi.ClassRef
		{
			public static JpegDecoder.MetaClass Instance;
			
			public MetaClass()
			{
				FInstanceTypeHandle = typeof(JpegDecoder).TypeHandle;
			}
			
			/// <summary>
			/// Also runs JpegDecoder's type initializer, so the GisFileJPEG initializer has run
			/// before any decoder is created.
			/// </summary>
			static MetaClass()
			{
				MetaClass.Instance = new JpegDecoder.MetaClass();
				Type decoderType = typeof(JpegDecoder);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(decoderType.TypeHandle);
			}

			public virtual Object CreateInstance()
			{
				Object result = new JpegDecoder();
				return result;
			}
		}
	}
}
