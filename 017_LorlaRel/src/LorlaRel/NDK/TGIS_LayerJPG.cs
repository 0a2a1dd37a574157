/*
 * Serves a pixel layer whose pixels come from a decoder object that each layer creates in its
 * constructor and frees in Dispose. OpenSource loads the decoder from the layer's stream or path,
 * reads the image size, sets up a 24-bit row layout padded to 4 bytes and a bitmap header, looks
 * for a world file, and then runs the base open. setFileScale picks a power-of-two Decoder.Scale
 * from the requested width ratio, and ReadLineBytes decodes rows using whatever scale was last
 * set. A nested factory creates new layer instances.
 */
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerJPG")]
	public class TGIS_LayerJPG : TGIS_LayerPixel
	{
		internal TGIS_JPEGDecoder Decoder;
		
		public TGIS_LayerJPG()
		{
			FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
			Decoder = new TGIS_JPEGDecoder();
		}
		
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class JpegLayerClass : TGIS_LayerPixel.PixelLayerFactoryBase
		{
			/// <summary>
			/// Shared factory instance, created once by the static constructor below.
			/// </summary>
			public static JpegLayerClass Prototype;
			
			public JpegLayerClass()
			{
				FInstanceTypeHandle = typeof(TGIS_LayerJPG).TypeHandle;
				FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.edy;
			}
			
			static JpegLayerClass()
			{
				Prototype = new TGIS_LayerJPG.JpegLayerClass();
				// Forces the layer class's static constructor to run when the factory is first
				// used.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerJPG).TypeHandle);
			}
			
			public override object CreateInstance()
			{
				TGIS_LayerJPG Result = new TGIS_LayerJPG();
				return Result;
			}
		}
		
		protected internal override void OpenSource()
		{
			var wrsreturn = default(ushort);
			
			try
			{
				if (Stream != null)
				{
					// Rewinds the stream so the decoder reads from the start even if the stream
					// was read before.
					Stream.Position = 0;
					Decoder.LoadFromStream(Stream);
				}
				else
				{
					Decoder.LoadFromFile(Path);
				}
				// A nonzero result from Initialize is an error code, and it is passed on in the
				// exception.
				wrsreturn = (ushort)(Decoder.Initialize(FDormantMode));
				if (wrsreturn != 0)
				{
					throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, wrsreturn);
				}
				realBitCount = 24;
				FBitHeight = Decoder.Height();
				FBitWidth = Decoder.Width();
				// Bytes per row at 3 bytes per pixel, rounded up to a multiple of 4. For example,
				// a width of 10 gives 3*11=33, then 33/4=8, then 8<<2=32 bytes for the 30 bytes of
				// data.
				realLineWidth = ((((((3 * (FBitWidth + 1))) / ((4))) << 2)));
				imageSize = realLineWidth * FBitHeight;
				bitmapInfo.bmiHeader.biWidth = 0;
				bitmapInfo.bmiHeader.biHeight = 0;
				bitmapInfo.bmiHeader.biPlanes = 1;
				bitmapInfo.bmiHeader.biBitCount = (ushort)(realBitCount);
				bitmapInfo.bmiHeader.biCompression = (uint)(0);
				bitmapInfo.bmiHeader.biSizeImage = (uint)(0);
				bitmapInfo.bmiHeader.biXPelsPerMeter = 0;
				bitmapInfo.bmiHeader.biYPelsPerMeter = 0;
				bitmapInfo.bmiHeader.biClrUsed = (uint)(0);
				bitmapInfo.bmiHeader.biClrImportant = (uint)(0);
				
				if (realBitCount == 8)
				{
					intBitCount = 24;
					intLineWidth = FBitWidth * 3;
					while ((intLineWidth % 4) != 0)
					{
						intLineWidth += 1;
					}
					bitmapInfo.bmiHeader.biBitCount = (ushort)(intBitCount);
					colorsNo = 0;
				}
				else
				{
					intBitCount = realBitCount;
					intLineWidth = realLineWidth;
				}
				setWorldFile(TextHelpers.DecodeBase64Unicode(@""));
				// Each later world-file name is tried only while the extent is still all zero,
				// which means no earlier candidate set one.
				if (GisDefs.GisIsSameExtent(Extent, GisDefs.GisExtent(0, 0, 0, 0)))
				{
					setWorldFile(TextHelpers.DecodeBase64Unicode(@"LgBKAEYAVwA="));
				}
				if (GisDefs.GisIsSameExtent(Extent, GisDefs.GisExtent(0, 0, 0, 0)))
				{
					setWorldFile(TextHelpers.DecodeBase64Unicode(@"LgBKAFAARwBXAA=="));
				}
				if (GisDefs.GisIsSameExtent(Extent, GisDefs.GisExtent(0, 0, 0, 0)))
				{
					setWorldFile(TextHelpers.DecodeBase64Unicode(@""));
				}
				// Runs after the dimensions, line widths and header fields are set.
				base.OpenSource();
				if (System.IO.File.Exists(Path))
				{
					FAge = (System.DateTime)GisDefs.GisFileAge(Path);
				}
				FFileInfo = Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode(@"SgBQAEUARwAgAEYAaQBsAGUAIABJAG4AdABlAHIAYwBoAGEAbgBnAGUAIABGAG8AcgBtAGEAdAAgACgASgBQAEcAKQANAAoAJQBkACAAeAAgACUAZAA7ACAAJQBkACAAYgBpAHQA"), new object[]{FBitWidth, FBitHeight, realBitCount});
			}
			catch (System.Exception ex)
			{
				// Any failure, including the format error thrown above, ends here. The cause is
				// unwrapped if the runtime wrapped it, stored in a static field, and replaced by a
				// read error that carries the last decoder code.
				var exception = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = exception;
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, wrsreturn);
			}
		}
		
		protected internal override int ReadLineBytes(ref byte[] _buffer, [System.Runtime.InteropServices.In] int _offset, [System.Runtime.InteropServices.In] int _linenr, [System.Runtime.InteropServices.In] int _start, [System.Runtime.InteropServices.In] int _bytes)
		{
			var wrsreturn = default(int);
			
			// Source row is the output row times Scale. The byte start and byte count are divided
			// by 3 to get pixels.
			wrsreturn = Decoder.DecodeLine(_buffer, _linenr * Decoder.Scale, _start / 3, _bytes / 3);
			return wrsreturn;
		}
		
		protected internal override double setFileScale([System.Runtime.InteropServices.In] double _dwidth, [System.Runtime.InteropServices.In] double _swidth)
		{
			var wrsreturn = default(double);
			
			var sc = default(int);
			var rsc = default(double);
			var step = default(double);
			sc = 1;
			if (_swidth != 0)
			{
				rsc = _dwidth / _swidth;
				// Only shrinking ratios reduce detail. For example, 100/1000=0.1 halves the step
				// from 0.5 three times to 0.0625, giving Scale 8 and a result of 0.125. A zero
				// source width, or a ratio of 1 or more, leaves Scale at 1.
				if ((rsc > 0) && (rsc < 1))
				{
					for (step = 0.5; rsc < step; step /= 2)
					{
						sc *= 2;
					}
				}
			}
			Decoder.Scale = sc;
			wrsreturn = 1d / Decoder.Scale;
			return wrsreturn;
		}
		
		public override void Alive()
		{
			Decoder.Alive();
		}
		
		public override void Dormant()
		{
			Decoder.Dormant();
			base.Dormant();
		}
		
		public override void Dispose()
		{
			if (!this.Disposed_)
			{
				// FreeObject takes a ref object, so the field goes through a local and the outcome
				// is cast back. The Disposed_ guard makes a repeated Dispose do nothing.
				object obj = Decoder;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				Decoder = obj as TGIS_JPEGDecoder;
				base.Dispose();
				this.Disposed_ = true;
			}
		}
		
		static TGIS_LayerJPG()
		{
			// Ensures the static setup of the GisLayerJPG unit runs before this class is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerJPG).TypeHandle);
		}
	}
}
