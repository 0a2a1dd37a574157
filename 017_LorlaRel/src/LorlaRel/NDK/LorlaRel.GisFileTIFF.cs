/*
 * Declares two value types for TIFF reading: an item with a byte buffer, a size and an 8-byte
 * scratch array, and a record of decoding state such as compression, row sizes, strips, pages and
 * read buffer. Both static constructors first run the GisFileTIFF unit's class constructor.
 */
namespace LorlaRel.NDK
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	public struct TGIS_FileTIFFSItem
	{
		public byte[] Data;
		public int Dim;
		public byte[] PreAlloc;

		static TGIS_FileTIFFSItem()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTIFF).TypeHandle);
		}

		/// <summary>
		/// Must run before dur, since a default struct has a null PreAlloc and dur would then
		/// throw.
		/// </summary>
		public void __Initialize__()
		{
			PreAlloc = new byte[8];
		}

		/// <summary>
		/// Gives this copy its own array with the same bytes, because assigning the struct shares
		/// the array with the source.
		/// </summary>
		public void dur()
		{
			PreAlloc = (byte[])PreAlloc.Clone();
		}
	}
}
namespace LorlaRel.NDK
{
	/// <summary>
	/// Pack=1 keeps the fields in declared order with no padding.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=1)]
	public struct TGIS_FileTIFFDecodeState
	{
		public TGIS_CompressionType Compression;
		public uint RowBytes;
		public uint RowPixels;
		public uint Data;
		public int Bit;
		public uint[] RefRuns;
		public uint[] CurRuns;
		public System.IntPtr TiffRawCP;
		public int TiffRawCC;
		public int CurStripLine;
		public uint CurStrip;
		public TGIS_FileTIFF_StripInfo[] StripList;
		public uint RowsPerStrip;
		public int TotalRowsNo;
		public byte[] jpegTables;
		public int PagesCount;
		public int CurrentPage;
		public byte[] LineBuffer;
		public TGIS_FileTIFF_PackLineEntry[] PackLineTable;
		public uint StartOffset;
		public int Position;
		public ushort FillOrder;
		public bool MustRead;
		public bool HDifferencing;
		public TGIS_BufferedFileStream TiffStream;
		public System.IntPtr ReadBuffer;
		public uint ReadBufferSize;
		public uint ReadBufferBC;
		public uint InBufferStart;
		public uint InBufferBytes;

		static TGIS_FileTIFFDecodeState()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTIFF).TypeHandle);
		}
	}
}
