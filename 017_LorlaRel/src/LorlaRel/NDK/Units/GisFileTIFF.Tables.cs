namespace LorlaRel.NDK.Units
{
	/// <summary>
	/// The TIFF writer's shared tables: the file header, the resolution rational, the sample
	/// sizes and the directory entries TGIS_FileTIFF fills before it writes the directory; and
	/// the bit-reversal table for fill order 1.
	/// </summary>
	public sealed partial class GisFileTIFF
	{
		/// <summary>"II", 42, then the directory offset (patched when the file is closed): little-endian.</summary>
		public static ulong Header = 0x002A4949UL;

		/// <summary>Resolution rational: the numerator is set to Dpi * denominator.</summary>
		public static int ResolutionNumerator = 300;
		public static int ResolutionDenominator = 1;

		/// <summary>Bits of the red, green and blue samples of a 24-bit image.</summary>
		public static ushort[] BitsPerSample = new ushort[] { 8, 8, 8 };

		/// <summary>
		/// Directory entries (tag, type, count, value): the first 12 are always written, the
		/// others when the image needs them. Types: 2 ASCII, 3 SHORT, 4 LONG, 5 RATIONAL, 12 DOUBLE.
		/// </summary>
		public static TGIS_FileTIFF_Tag[] Tags = new TGIS_FileTIFF_Tag[]
		{
			NewTag(254, 4, 1, 0),        // NewSubfileType: full image
			NewTag(256, 4, 1, 0),        // ImageWidth
			NewTag(257, 4, 1, 0),        // ImageLength
			NewTag(258, 3, 3, 0),        // BitsPerSample (offset of the three samples, or the value)
			NewTag(259, 3, 1, 1),        // Compression: none
			NewTag(262, 3, 1, 2),        // Photometric: RGB
			NewTag(277, 3, 1, 3),        // SamplesPerPixel
			NewTag(282, 5, 1, 0),        // XResolution (offset)
			NewTag(283, 5, 1, 0),        // YResolution (offset)
			NewTag(284, 3, 1, 1),        // PlanarConfiguration: chunky
			NewTag(296, 3, 1, 2),        // ResolutionUnit: inch
			NewTag(305, 2, 8, 0),        // Software (offset)
			NewTag(273, 4, 1, 0),        // StripOffsets
			NewTag(278, 4, 1, 0),        // RowsPerStrip
			NewTag(279, 4, 1, 0),        // StripByteCounts
			NewTag(317, 3, 1, 2),        // Predictor: horizontal differencing
			NewTag(320, 3, 0, 0),        // ColorMap (offset)
			NewTag(322, 4, 1, 0),        // TileWidth
			NewTag(323, 4, 1, 0),        // TileLength
			NewTag(324, 4, 0, 0),        // TileOffsets (offset)
			NewTag(325, 4, 0, 0),        // TileByteCounts (offset)
			NewTag(33550, 12, 2, 0),     // ModelPixelScale: the two doubles written
			NewTag(33922, 12, 6, 0),     // ModelTiepoint
			NewTag(34735, 3, 4, 0)       // GeoKeyDirectory: its header only
		};

		/// <summary>Each byte with its bits in reverse order.</summary>
		public static byte[] KcHe9940f = ReversedBits();

		private static TGIS_FileTIFF_Tag NewTag(ushort _tag, ushort _type, uint _count, uint _value)
		{
			TGIS_FileTIFF_Tag tag;
			tag.Tag = _tag;
			tag.VarType = _type;
			tag.Count = _count;
			tag.Value = _value;
			return tag;
		}

		private static byte[] ReversedBits()
		{
			byte[] table = new byte[256];
			for (int i = 0; i < 256; i++)
			{
				int r = 0;
				for (int b = 0; b < 8; b++)
					if ((i & (1 << b)) != 0) r |= 0x80 >> b;
				table[i] = (byte)r;
			}
			return table;
		}
	}
}
