/*
 * Decodes a PNG, or a GIF through the subclass, into one 24-bit pixel buffer held in memory, and
 * serves raster lines from it. OpenSource reads the image from Stream when one is set, otherwise
 * from Path. Each row is copied into Pixels, padded to a multiple of four bytes. It then fills the
 * bitmap header and looks for a world file before the base opening runs. ReadLineBytes later
 * copies slices of those rows, so nothing is read from the source after opening.
 */
using System.Drawing;
using System.Drawing.Imaging;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	// The kernel's PNG layer (the WMS layer shows PNG answers through it): the image is decoded with
	// System.Drawing into 24-bit BGR rows, top row first, which ReadLineBytes hands to the pixel layer.
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerPNG")]
	public class TGIS_LayerPNG : TGIS_LayerPixel
	{
		/// <summary>
		/// The whole image as 24-bit rows, top row first, each realLineWidth bytes long; it stays
		/// null until OpenSource succeeds.
		/// </summary>
		internal byte[] Pixels;

		public TGIS_LayerPNG()
		{
			FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
		}

		// World file tried after the default one.
		internal virtual string WorldFileExtension { get { return ".PGW"; } }

		protected internal override void OpenSource()
		{
			try
			{
				Bitmap image;
				if (Stream != null)
				{
					// The whole stream is copied into a MemoryStream from its start, so the Bitmap
					// gets the full image even when the stream was read before.
					Stream.Position = 0;
					var bytes = new System.IO.MemoryStream();
					var chunk = new byte[65536];
					int n;
					while ((n = Stream.Read(ref chunk, 0, chunk.Length)) > 0)
						bytes.Write(chunk, 0, n);
					bytes.Position = 0;
					image = new Bitmap(bytes);
				}
				else
				{
					image = new Bitmap(Path);
				}
				// The bitmap is disposed once its rows are in Pixels; only the copy is used after
				// this.
				using (image)
				{
					FBitWidth = image.Width;
					FBitHeight = image.Height;
					realBitCount = 24;
					// Rows are padded to four bytes. For example, a width of 5 gives 3*5 = 15,
					// (15+3)/4 = 4, and 4 << 2 = 16 bytes per row.
					realLineWidth = ((3 * FBitWidth + 3) / 4) << 2;
					imageSize = realLineWidth * FBitHeight;
					Pixels = new byte[imageSize];
					// Locking as Format24bppRgb converts any source pixel format to 24-bit blue,
					// green, red bytes.
					var data = image.LockBits(new Rectangle(0, 0, FBitWidth, FBitHeight), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
					try
					{
						// Each row copies only its 3*width pixel bytes, so the padding bytes of
						// Pixels stay zero.
						for (int row = 0; row < FBitHeight; row++)
							System.Runtime.InteropServices.Marshal.Copy(new System.IntPtr(data.Scan0.ToInt64() + (long)row * data.Stride), Pixels, row * realLineWidth, 3 * FBitWidth);
					}
					finally
					{
						image.UnlockBits(data);
					}
				}
				// Width and height stay zero here; PrepareBitmapInfo, which Open calls after
				// OpenSource, fills them from FBitWidth and FBitHeight.
				bitmapInfo.bmiHeader.biWidth = 0;
				bitmapInfo.bmiHeader.biHeight = 0;
				bitmapInfo.bmiHeader.biPlanes = 1;
				bitmapInfo.bmiHeader.biBitCount = (ushort)(realBitCount);
				bitmapInfo.bmiHeader.biCompression = 0;
				bitmapInfo.bmiHeader.biSizeImage = 0;
				bitmapInfo.bmiHeader.biClrUsed = 0;
				bitmapInfo.bmiHeader.biClrImportant = 0;
				intBitCount = realBitCount;
				intLineWidth = realLineWidth;
				setWorldFile(string.Empty);
				// If no extent has been found yet, the format's own world file is tried (.PGW, or
				// .GFW for the GIF layer).
				if (GisDefs.GisIsSameExtent(Extent, GisDefs.GisExtent(0, 0, 0, 0)))
				{
					setWorldFile(WorldFileExtension);
				}
				base.OpenSource();
				if (System.IO.File.Exists(Path))
				{
					FAge = (System.DateTime)GisDefs.GisFileAge(Path);
				}
			}
			catch (System.Exception ex)
			{
				// Any failure, including a wrapped non-CLR exception, is stored and reported again
				// as a file-read error that names Path.
				var exception = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = exception;
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
			}
		}

		protected internal override int ReadLineBytes(ref byte[] _buffer, [System.Runtime.InteropServices.In] int _offset, [System.Runtime.InteropServices.In] int _linenr, [System.Runtime.InteropServices.In] int _start, [System.Runtime.InteropServices.In] int _bytes)
		{
			if (Pixels == null || _linenr < 0 || _linenr >= FBitHeight)
				return 0;
			// The copy is clamped to what is left of the padded line. For example, with a 16-byte
			// line, _start 10 and _bytes 12, only 6 bytes are copied.
			int count = System.Math.Min(_bytes, realLineWidth - _start);
			if (count <= 0)
				return 0;
			System.Array.Copy(Pixels, _linenr * realLineWidth + _start, _buffer, _offset, count);
			return count;
		}
	}

	// The kernel's GIF layer (the WMS layer's GIF answers): decoded like PNG through System.Drawing.
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerGIF")]
	public class TGIS_LayerGIF : TGIS_LayerPNG
	{
		internal override string WorldFileExtension { get { return ".GFW"; } }
	}
}
