/*
 * Reads and writes the fixed header and index records of a binary shape file and its index file
 * over a buffered file stream. Integers and doubles can be read or written in either byte order.
 * The base class parses or emits the header field by field and maps shape kinds to integer codes.
 * The SHX subclass reuses that header, records where the header ends, and uses that point to seek
 * fixed-size index records by one-based id. Each class has a nested factory, set up in a static
 * constructor, that opens a stream of that class.
 */
using System;
using System.Linq;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileSHP")]
	public class TGIS_FileSHPInternal : LorlaRel.NDK.TGIS_BufferedFileStream
	{
		/// <summary>
		/// Set only by ReadHeader; WriteHeader writes the constant 9994 in this slot instead of
		/// this value.
		/// </summary>
		public int FileCode ;
		/// <summary>
		/// The Unused fields are read by ReadHeader and written back unchanged by WriteHeader, so a
		/// read-then-write keeps them.
		/// </summary>
		public int Unused1 ;
		public int Unused2 ;
		public int Unused3 ;
		public int Unused4 ;
		public int Unused5 ;
		/// <summary>
		/// Length in bytes after ReadHeader, because the stored value counts 2-byte units and is
		/// doubled on read.
		/// </summary>
		public int FileLength ;
		/// <summary>
		/// Set only by ReadHeader; WriteHeader always writes 1000 here.
		/// </summary>
		public int Version ;
		public int ShapeType ;
		public TGIS_Extent Extent ;
		public int Unused6 ;
		public int Unused7 ;
		public int Unused8 ;
		public int Unused9 ;
		public int Unused10 ;
		public int Unused11 ;
		public int Unused12 ;
		public int Unused13 ;
		/// <summary>
		/// Only touched in Dispose, which replaces it with an empty array.
		/// </summary>
		internal byte[] ScratchBuffer;

		internal int SpareCounter ;

		internal string FilePath ;

		public TGIS_FileSHPInternal (
			[System.Runtime.InteropServices.In] string _path,
			[System.Runtime.InteropServices.In] bool _write,
			[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onread,
			[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onwrite
		) : base (_path,_write,_onread,_onwrite )
		{
			// Keeps the path given to the constructor, which is also passed on to the base stream.
			FilePath = _path ;
		}

		static TGIS_FileSHPInternal()
		{
			// Makes the GisFileSHP unit's class constructor run before this type is first used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSHP).TypeHandle);
		}

		public int readIntegerBE(
		) {
			int result = default(int);
			byte[] __private_val = new byte[ 4  ]; // array size
			ReadBuffer( __private_val, 4 );
			// Byte 0 is the most significant, for example bytes 00 00 01 02 give 258.
			result = (int)__private_val[3] | (int)__private_val[2] << 8 | (int)__private_val[1] << 16 | (int)__private_val[0] << 24;
			return result;
		}

		public void writeIntegerBE(
			[System.Runtime.InteropServices.In] int _value
		) {
			byte[] __private_val = new byte[ 4  ]; // array size
			__private_val[3] = (byte)(_value & 255);
			// Shifting as uint keeps sign bits out of the masked bytes when the value is negative.
			__private_val[2] = (byte)((uint)_value >> (int)8 & (uint)255);
			__private_val[1] = (byte)((uint)_value >> (int)16 & (uint)255);
			__private_val[0] = (byte)((uint)_value >> (int)24 & (uint)255);
			WriteBuffer( __private_val, 4 );
		}

		public int readIntegerLE(
		) {
			int readIntegerLE = default(int);
			// The bytes go straight into the integer in the base stream's order, with no swapping.
			ReadBuffer( ref readIntegerLE ) ;
			return readIntegerLE;
		}

		public void writeIntegerLE(
			[System.Runtime.InteropServices.In] int _value
		) {
			WriteBuffer( _value ) ;
		}

		public double readDoubleBE(
		) {
			double result = default(double);
			byte val ;
			byte[] __private_val = new byte[ 8  ]; // array size
			ReadBuffer( __private_val, 8 );
			val = (byte)0;
			{
				// Swaps byte i with byte 7 - i for i from 0 to 3, reversing all eight bytes before
				// BitConverter decodes them.
				do {
					byte tmpswap;
					tmpswap = __private_val[val];
					__private_val[val] = __private_val[7 - val];
					__private_val[7 - val] = tmpswap;
					val = (byte)( (int)val + 1);
				} while( !((int)val == 4));
			}
			result = BitConverter.ToDouble(__private_val, 0);
			return result;
		}

		public void writeDoubleBE(
			[System.Runtime.InteropServices.In] double _value
		) {
			byte val ;
			byte[] __private_val = new byte[ 8  ]; // array size
			{
			// BitConverter gives the bytes in host order; the loop below reverses them before
			// writing.
			byte[] __dotnet_arr = BitConverter.GetBytes(_value);
			if( __dotnet_arr != null)
				Array.Copy(__dotnet_arr, __private_val, Math.Min(__dotnet_arr.Length, 8));
			}
			val = (byte)0;
			{
				do {
					byte tmpswap;
					tmpswap = __private_val[val];
					__private_val[val] = __private_val[7 - val];
					__private_val[7 - val] = tmpswap;
					val = (byte)( (int)val + 1);
				} while( !((int)val == 4));
			}
			WriteBuffer( __private_val, 8 );
		}

		public double readDoubleLE(
		) {
			double readDoubleLE = default(double);
			ReadBuffer( ref readDoubleLE ) ;
			return readDoubleLE;
		}

		public void writeDoubleLE(
			[System.Runtime.InteropServices.In] double _value
		) {
			WriteBuffer( _value ) ;
		}

		virtual public void ReadHeader(
		) {
			// The header always starts at offset 0, so reads can rewind from any position.
			Position = 0 ;
			FileCode = readIntegerBE() ;
			Unused1 = readIntegerBE() ;
			Unused2 = readIntegerBE() ;
			Unused3 = readIntegerBE() ;
			Unused4 = readIntegerBE() ;
			Unused5 = readIntegerBE() ;
			// For example, a stored 500 becomes FileLength 1000.
			FileLength = readIntegerBE()<<1 ;
			// Version and ShapeType are little-endian, unlike the big-endian fields around them.
			Version = readIntegerLE() ;
			ShapeType = readIntegerLE() ;
			// With 4-byte integers and 8-byte doubles, the header ends at offset 100 after the
			// eight integers that follow.
			Extent = ReadExtent() ;
			Unused6 = readIntegerBE() ;
			Unused7 = readIntegerBE() ;
			Unused8 = readIntegerBE() ;
			Unused9 = readIntegerBE() ;
			Unused10 = readIntegerBE() ;
			Unused11 = readIntegerBE() ;
			Unused12 = readIntegerBE() ;
			Unused13 = readIntegerBE() ;
		}

		public void WriteHeader(
		) {
			Position = 0 ;
			writeIntegerBE( 9994 ) ;
			writeIntegerBE( Unused1 ) ;
			writeIntegerBE( Unused2 ) ;
			writeIntegerBE( Unused3 ) ;
			writeIntegerBE( Unused4 ) ;
			writeIntegerBE( Unused5 ) ;
			// Writes the current stream size in 2-byte units, so the header should be written
			// after the body for the length to be final; a 1000-byte file stores 500.
			writeIntegerBE( (int) (Size/2) ) ;
			writeIntegerLE( 1000 ) ;
			writeIntegerLE( ShapeType ) ;
			WriteExtent( Extent ) ;
			writeIntegerBE( Unused6 ) ;
			writeIntegerBE( Unused7 ) ;
			writeIntegerBE( Unused8 ) ;
			writeIntegerBE( Unused9 ) ;
			writeIntegerBE( Unused10 ) ;
			writeIntegerBE( Unused11 ) ;
			writeIntegerBE( Unused12 ) ;
			writeIntegerBE( Unused13 ) ;
		}

		public TGIS_Extent ReadExtent(
		) {
			TGIS_Extent result = default(TGIS_Extent) ;
			// Extent doubles are read in the base stream's order, matching writeDoubleLE in
			// WriteExtent.
			ReadBuffer( ref result.XMin ) ;
			ReadBuffer( ref result.YMin ) ;
			ReadBuffer( ref result.XMax ) ;
			ReadBuffer( ref result.YMax ) ;
			return result;
		}

		public void WriteExtent(
			[System.Runtime.InteropServices.In] TGIS_Extent _value
		) {
			writeDoubleLE( _value.XMin ) ;
			writeDoubleLE( _value.YMin ) ;
			writeDoubleLE( _value.XMax ) ;
			writeDoubleLE( _value.YMax ) ;
		}

		/// <summary>
		/// Maps the four listed kinds to 1, 3, 5 and 8; any other kind falls back to 1, the same as
		/// a point.
		/// </summary>
		public int ShapeTypeToInt(
			[System.Runtime.InteropServices.In] TGIS_ShapeType _value
		) {
			int result = default(int);
			switch( _value ) {
				case TGIS_ShapeType.gisShapeTypePoint: {
					result = 1;
					break;
				}
				case TGIS_ShapeType.gisShapeTypeArc: {
					result = 3;
					break;
				}
				case TGIS_ShapeType.gisShapeTypePolygon: {
					result = 5;
					break;
				}
				case TGIS_ShapeType.gisShapeTypeMultiPoint: {
					result = 8;
					break;
				}
				default: {
					result = 1;
					break;
				}
			}
			return result;
		}

		override public void Dispose(
		) {
			// The flag makes a second Dispose call do nothing.
			if( !Disposed_ ) {
				TGIS_FileSHPInternal me = this;
				{
					byte[] __dotnet_value = me.ScratchBuffer;
					// Copies at most zero bytes, so the buffer always ends up empty.
					byte[] newValue = new byte[0];
					if (__dotnet_value != null)  
						Array.Copy(__dotnet_value, newValue, Math.Min(0, __dotnet_value.Length));
				me.ScratchBuffer = newValue;
				}
				base.Dispose();
				Disposed_ = true;
			}
		}

		[ComVisible(false)]
		[System.CLSCompliant(false)]
		public class ShpFileFactory : LorlaRel.NDK.TGIS_BufferedFileStream.BufferedFileStreamFactory
		{
			/// <summary>
			/// Created once in the static constructor below.
			/// </summary>
			public static TGIS_FileSHPInternal.ShpFileFactory ShpFactoryInstance ;

			public override Object OpenStream(
				[System.Runtime.InteropServices.In] string _path,
				[System.Runtime.InteropServices.In] bool _write,
				[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onread,
				[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onwrite
			) { 
				Object result = new TGIS_FileSHPInternal(_path,_write,_onread,_onwrite) ;
				return result;
			}

			public ShpFileFactory()
			{
				FInstanceTypeHandle = typeof( TGIS_FileSHPInternal ).TypeHandle;
				// The parent factory links this factory into the base stream factory chain.
				FClassParent = LorlaRel.NDK.TGIS_BufferedFileStream.BufferedFileStreamFactory.Instance13 ;
			}
			static ShpFileFactory()
			{
				ShpFactoryInstance = new ShpFileFactory() ;
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileSHPInternal).TypeHandle);
			}
		}
	}


	 //!--------<summary>
	/// <para>
	/// Wrapper for SHX handling.
	/// </para>
	/// </summary>
	 //!----------
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileSHP")]
	public class TGIS_FileSHX : LorlaRel.NDK.TGIS_FileSHPInternal
	{
		/// <summary>
		/// Zero until ReadHeader runs; RecordsCount returns it unchanged.
		/// </summary>
		internal int CachedRecordCount ;
		/// <summary>
		/// Reused by each ReadRecord call, so it always holds the last record read.
		/// </summary>
		internal TGIS_RecordSHX CurrentRecord ;
		/// <summary>
		/// Offset where records begin, taken from the stream position after the header.
		/// </summary>
		internal int HeaderLength ;

		static TGIS_FileSHX()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSHP).TypeHandle);
		}

	 //!--------<summary>
		/// <para>
		/// Create an instance of a file.
		/// </para>
		/// </summary>
		/// <param name="_path">
		/// file path
		/// </param>
		/// <param name="_write">
		/// if true, then file has been open for writing
		/// </param>
		/// <param name="_onread">
		/// callback function executed while reading operation
		/// </param>
		/// <param name="_onwrite">
		/// callback function executed while writing operation
		/// </param>
		 //!----------
		public TGIS_FileSHX(
			[System.Runtime.InteropServices.In] string _path,
			[System.Runtime.InteropServices.In] bool _write,
			[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onread,
			[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onwrite
		) : base (_path,_write,_onread,_onwrite )
		{
		}

		unsafe override public void ReadHeader(
		) {
			base.ReadHeader() ;
			HeaderLength = (int)(Position);
			// Any trailing bytes shorter than a full record are dropped by the integer division.
			CachedRecordCount = (int)((Size - HeaderLength) / sizeof( TGIS_RecordSHX ));
		}

		unsafe public TGIS_RecordSHX ReadRecord(
			[System.Runtime.InteropServices.In] int _uid
		) {
			TGIS_RecordSHX result = new TGIS_RecordSHX() ;
			// Ids start at 1 and ReadHeader must run first to set HeaderLength; with a 100-byte
			// header and an 8-byte record, id 3 seeks to 116.
			Position = HeaderLength + ( _uid - 1 )*sizeof( TGIS_RecordSHX );
			// The stored offset counts 2-byte units, so doubling gives a byte offset.
			CurrentRecord.Offset = readIntegerBE()<<1;
			CurrentRecord.ContentLength = readIntegerBE();
			result = CurrentRecord;
			return result;
		}

		public void WriteRecord(
			[System.Runtime.InteropServices.In] int _offset,
			[System.Runtime.InteropServices.In] TGIS_RecordSHP _value
		) {
			// Writes at the current position, so the caller must seek first; the byte offset is
			// halved to match the doubling done on read.
			writeIntegerBE( _offset/2 ) ;
			writeIntegerBE( _value.ContentLength ) ;
		}

		[Browsable(false)]
		public int RecordsCount {
			get {
				int result = default(int);
				result = CachedRecordCount;
				return result;
			}
		}

		[ComVisible(false)]
		[System.CLSCompliant(false)]
		public class ShxFileFactory : LorlaRel.NDK.TGIS_FileSHPInternal.ShpFileFactory
		{
			public static TGIS_FileSHX.ShxFileFactory ShxFactoryInstance ;

			public override Object OpenStream(
				[System.Runtime.InteropServices.In] string _path,
				[System.Runtime.InteropServices.In] bool _write,
				[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onread,
				[System.Runtime.InteropServices.In] TGIS_ReadWriteEvent _onwrite
			) { 
				Object result = new TGIS_FileSHX(_path,_write,_onread,_onwrite) ;
				// Opens the SHX subclass so callers get the record and count members.
				return result;
			}

			public ShxFileFactory()
			{
				FInstanceTypeHandle = typeof( TGIS_FileSHX ).TypeHandle;
				// Chains to the SHP factory singleton as its parent.
				FClassParent = LorlaRel.NDK.TGIS_FileSHPInternal.ShpFileFactory.ShpFactoryInstance ;
			}
			static ShxFileFactory()
			{
				ShxFactoryInstance = new ShxFileFactory() ;
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileSHX).TypeHandle);
			}
		}
	}
}
