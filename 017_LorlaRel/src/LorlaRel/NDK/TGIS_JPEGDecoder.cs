namespace LorlaRel.NDK
{
	using Elrevia.Vcl;

	/// <summary>
	/// The JPEG decoder as the JPEG layer, the JPEG file unit and the TIFF decoder call it: the
	/// kernel's own decoder (Imaging.Jpeg.JpegDecoder) reached under the names they use. The image
	/// is read into a stream of the decoder's own, which the decoder frees.
	/// </summary>
	internal class TGIS_JPEGDecoder : Imaging.Jpeg.JpegDecoder
	{
		public void LoadFromStream(TStream _stream)
		{
			OwnStream().LoadFromStream(_stream);
			InputStream.Position = 0;
		}

		public void LoadFromFile(string _path)
		{
			OwnStream().LoadFromFile(_path);
			InputStream.Position = 0;
		}

		private TMemoryStream OwnStream()
		{
			TMemoryStream stream = InputStream as TMemoryStream;
			if (stream == null)
			{
				stream = new TMemoryStream();
				InputStream = stream;
			}
			return stream;
		}

		/// <summary>Reads the headers from the start of the image; 0 when they are sound.</summary>
		public int Initialize(TGIS_LayerDormantMode _mode)
		{
			return ResetDecoder(_mode);
		}

		/// <summary>Goes back to the start of an image whose headers were read before.</summary>
		public int Reinitialize(TGIS_LayerDormantMode _mode)
		{
			return SeekToStart(_mode);
		}

		public bool JpegInitialized
		{
			get { return IsReady; }
		}

		public int ComponentsJpeg
		{
			set { ColorOrder = value; }
		}

		/// <summary>Image height from the frame header.</summary>
		public int Height()
		{
			return State.ImageHeight;
		}

		/// <summary>Image width from the frame header.</summary>
		public int Width()
		{
			return State.ImageWidth;
		}

		public int DecodeLine(byte[] _buffer, int _line, int _start, int _count)
		{
			return ReadPixelRows(_buffer, _line, _start, _count);
		}

		/// <summary>The buffers come back on the next line read, so waking needs nothing.</summary>
		public void Alive()
		{
		}

		public void Dormant()
		{
			ReleaseBuffers();
		}
	}
}
