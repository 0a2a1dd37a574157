namespace LorlaRel.NDK.Units
{
	using System;
	using System.Windows.Forms;
	using System.Xml.Serialization;
	using System.Runtime.CompilerServices;
	using System.Drawing.Imaging;
	using Elrevia.Vcl;
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using Elrevia.Vcl.Units;
	
	/// <summary>
	/// Utility for TIFF file header.
	/// </summary>
	public sealed partial class GisFileTIFF
	{
		
		/// <summary>
		/// Read TIFF file tag from file.
		/// </summary>
		/// <param name="_stream">
		/// file stream
		/// </param>
		/// <param name="_ft">
		/// TIFF tag
		/// </param>
		/// <returns>
		/// number of bytes read
		/// </returns>
		public static int ReadFT(TStream _stream, ref TGIS_FileTIFF_Tag _ft)
		{

				// Fields are read in file order: 2-byte tag, 2-byte type, 4-byte count, 4-byte
				// value. A complete record sums to 12; a short read gives a smaller sum rather
				// than an error.
				int b = _stream.Read(ref _ft.Tag, 2) + _stream.Read(ref _ft.VarType, 2) + _stream.Read(ref _ft.Count, 4) + _stream.Read(ref _ft.Value, 4) ;
		return b;
		}
		
		/// <summary>
		/// Write TIFF file tag to file.
		/// </summary>
		/// <param name="_stream">
		/// file stream
		/// </param>
		/// <param name="_ft">
		/// TIFF tag
		/// </param>
		/// <returns>
		/// number of bytes written
		/// </returns>
		public static int WriteFT(TStream _stream, ref TGIS_FileTIFF_Tag _ft)
		{

				// Order and widths must match ReadFT so a written tag reads back unchanged; a full
				// write totals 12 bytes.
				int b = _stream.Write(_ft.Tag, 2) + _stream.Write(_ft.VarType, 2) + _stream.Write(_ft.Count, 4) + _stream.Write(_ft.Value, 4) ;
		return b;
		}
		
		/// <summary>
		/// Read TIFF file Geo tag from file.
		/// </summary>
		/// <param name="_stream">
		/// file stream
		/// </param>
		/// <param name="_ftg">
		/// TIFF geo tag
		/// </param>
		/// <returns>
		/// number of bytes read
		/// </returns>
		public static int ReadFTG(TStream _stream, ref TGIS_FileTIFF_TagGeo _ftg)
		{

				// Geo key layout: 2-byte key ID, 2-byte tag location, 4-byte count, 4-byte value
				// or offset, 12 bytes when read completely.
				int b = _stream.Read(ref _ftg.KeyID, 2) + _stream.Read(ref _ftg.TIFFTagLocation, 2) + _stream.Read(ref _ftg.Count, 4) + _stream.Read(ref _ftg.Value_Offset, 4) ;
		return b;
		}
		
		/// <summary>
		/// Write TIFF file Geo tag to file.
		/// </summary>
		/// <param name="_stream">
		/// file stream
		/// </param>
		/// <param name="_ftg">
		/// TIFF geo tag
		/// </param>
		/// <returns>
		/// number of bytes written
		/// </returns>
		public static int WriteFTG(TStream _stream, ref TGIS_FileTIFF_TagGeo _ftg)
		{

				// Written in the same order and widths that ReadFTG reads.
				int b = _stream.Write(_ftg.KeyID, 2) + _stream.Write(_ftg.TIFFTagLocation, 2) + _stream.Write(_ftg.Count, 4) + _stream.Write(_ftg.Value_Offset, 4) ;
		return b;
		}
		
		public static void InitTiffUnit()
		{
		}
		
		private class TiffDecodingHolder
		{
			private byte[] buffer;
			private TGIS_FileTIFF_Tag tag;
			private TGIS_FileTIFF_TagGeo tagGeo;
			private TGIS_FileTIFF_StripInfo stripInfo;
			private TGIS_FileTIFF_PackLineEntry packLineInfo;
			private TGIS_FileTIFFDecodeState state;
			private TGIS_FileTIFFSItem lastItem;
			private TGIS_FileTIFFLZWDec lzwDecoder;
			private TGIS_FileTIFFLZWCompRecord compRecord;
			private TGIS_FileTIFFDecoder decoder;
			private TGIS_FileTIFF owner;
			// static constructor
			static TiffDecodingHolder()
			{
			}
		}
	}
}
