using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	/// <summary>
	///   TGIS_FileSHP class
	/// </summary>
	[ Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileSHP") ]
	/* TGIS_FileSHP */ public class TGIS_FileSHP : TGIS_FileSHPInternal
	{
		
		// Static constructor.
		static TGIS_FileSHP()
		{
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSHP ).TypeHandle );
		}
	
		internal LorlaRel.NDK.TGIS_RecordSHP FRecord;
		#region Public

		//===========================================================================
		// Constructors and destructors
		//===========================================================================
		/// <summary>
		/// Create file.
		/// </summary>
		/// <param name="_path">
		/// File path
		/// </param>
		/// <param name="_write">
		/// True if file is opened for writing
		/// </param>
		/// <param name="_onread">
		/// Read event
		/// </param>
		/// <param name="_onwrite">
		/// Write event
		/// </param>
		public TGIS_FileSHP(
			                        [ In ] String _path,
			                        [ In ] bool _write,
			                        [ In ] TGIS_ReadWriteEvent _onread,
			                        [ In ] TGIS_ReadWriteEvent _onwrite
		) : base( _path, _write, _onread, _onwrite )
		{
		} /* Create */

		//===========================================================================
		// Public methods
		//===========================================================================
		/// <summary>
		/// Read record.
		/// </summary>
		/// <param name="_result">
		/// Result
		/// </param>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.ReadRecord
		/// </remarks>
		public void ReadRecord(
			                        ref TGIS_RecordSHP _result
		)
		{
			// Record header per the shapefile layout: the number and content length are
			// big-endian, and the shape type that follows is little-endian.
			FRecord.RecordNumber = readIntegerBE();
			FRecord.ContentLength = readIntegerBE();
			switch( readIntegerLE() )
			{
				// Z and M variants such as 11 and 21 map to the same 2D type as their base code.
				// Any other code, including 0, becomes unknown.
				case 1: case 11: case 21:
					FRecord.ShapeType = TGIS_ShapeType.gisShapeTypePoint;
					break;
				case 3: case 13: case 23:
					FRecord.ShapeType = TGIS_ShapeType.gisShapeTypeArc;
					break;
				case 5: case 15: case 25:
					FRecord.ShapeType = TGIS_ShapeType.gisShapeTypePolygon;
					break;
				case 8: case 18: case 28:
					FRecord.ShapeType = TGIS_ShapeType.gisShapeTypeMultiPoint;
					break;
				case 0: case 2: case 4: case 6: case 7: case 9: case 10: 
				case 12: case 14: case 16: case 17: case 19: case 20: case 22: 
				case 24: case 26: case 27: default:
					FRecord.ShapeType = TGIS_ShapeType.gisShapeTypeUnknown;
					break;
			} /* switch */
			// Must come after the type read, because ReadOffset subtracts the 4 bytes of shape
			// type already consumed. Its return value is always 0.
			ReadOffset();
		    // ScratchBuffer can be larger than this record, so only its first size bytes belong to the
		    // record.
		    FRecord.Contents = new TGIS_Bytes( ScratchBuffer, 0 );
		    
			_result = FRecord;
		} /* ReadRecord */
		
		/// <summary>
		/// Write record.
		/// </summary>
		/// <param name="_value">
		/// Value
		/// </param>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.WriteRecord
		/// </remarks>
		public void WriteRecord(
			                         [ In ] TGIS_RecordSHP _value
		)
		{
			// Writes only the two header integers and the type. Geometry is written separately by
			// WriteGeometry.
			writeIntegerBE( _value.RecordNumber );
			writeIntegerBE( _value.ContentLength );
			writeIntegerLE( ShapeTypeToInt( _value.ShapeType ) );
			return;
		} /* WriteRecord */
		
		/// <summary>
		/// Read NumParts variable.
		/// </summary>
		/// <returns>
		/// variable.
		/// </returns>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.ReadNumParts
		/// </remarks>
		public int ReadNumParts(
			                        
		)
		{
			int Result = 0;
			ReadBuffer(
				                        ref Result
			);
			return Result;
		} /* ReadNumParts */
		
		/// <summary>
		/// Read NumPoints variable.
		/// </summary>
		/// <returns>
		/// variable.
		/// </returns>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.ReadNumPoints
		/// </remarks>
		public int ReadNumPoints(
			                        
		)
		{
			int Result = 0;
			ReadBuffer(
				                        ref Result
			);
			return Result;
		} /* ReadNumPoints */
		
		/// <summary>
		/// Read single point.
		/// </summary>
		/// <returns>
		/// variable.
		/// </returns>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.ReadPoint
		/// </remarks>
		public TGIS_Point ReadPoint(
			                        
		)
		{
			// X is read before Y, the same order WritePoint writes them.
			TGIS_Point Result = new TGIS_Point();
			ReadBuffer(
				                        ref Result.X
			);
			ReadBuffer(
				                        ref Result.Y
			);
			return Result;
		} /* ReadPoint */
		
		/// <summary>
		/// Write single point.
		/// </summary>
		/// <param name="_ptg">
		/// Value
		/// </param>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.WritePoint
		/// </remarks>
		public void WritePoint(
			                        [ In ] TGIS_Point _ptg
		)
		{
			writeDoubleLE( _ptg.X );
			writeDoubleLE( _ptg.Y );
			return;
		} /* WritePoint */
		
		/// <summary>
		/// Read record contents to buffer.
		/// </summary>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.ReadOffset
		/// </remarks>
		public int ReadOffset(
			                        
		)
		{
			// ContentLength counts 16-bit words and includes the 4-byte shape type. Example:
			// ContentLength 10 gives 20 - 4 = 16 bytes to read.
			int Result;
			int size;
			if ( FRecord.ContentLength < 0 )
				size = 0;
			else
				size = (FRecord.ContentLength << 1) - 4;
			// Sizes from 0 up to just under 128 MiB are accepted. A ContentLength of 0 or 1 gives
			// -4 or -2, and anything reaching 128 MiB is rejected. In both cases the buffer is
			// released and a bad-format error is raised.
			if ( ((size >= 0) && (size < 134217728)) )
			{
				if ( size > SpareCounter )
				{
					// Grows the buffer to the next multiple of 64 KiB above size and never shrinks
					// it here. Example: size 70000 gives (1 + 1) << 16 = 131072 bytes.
					SpareCounter = (size / 65536 + 1) << 16;
					Array.Resize( ref ScratchBuffer, SpareCounter );
				}
			}
			else
			{
				SpareCounter = 0;
				Array.Resize( ref ScratchBuffer, SpareCounter );
				throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEBADFORMAT, FilePath, 0 );
			} /* if */
			// A ContentLength of 2, which covers the type alone, gives size 0 and reads nothing.
			if ( size > 0 )
			{
				Read( ref ScratchBuffer, size );
				Result = 0;
			}
			else
				Result = 0;
			return Result;
		} /* ReadOffset */
		
		/// <summary>
		/// Write geometry to buffer.
		/// </summary>
		/// <param name="_shp">
		/// Value
		/// </param>
		/// <remarks>
		/// Delphi source of TGIS_FileSHP.WriteGeometry
		/// </remarks>
		public void WriteGeometry(
			                         [ In ] TGIS_Shape _shp
		)
		{
			// Parts are written before points, with the byte sizes taken from the shape.
			WriteBuffer( _shp.Parts, _shp.PartsSize );
			WriteBuffer( _shp.Points, _shp.PointsSize );
			return;
		} /* WriteGeometry */
		#endregion Public

		#region Static

		/* BEGIN - custom code TGIS_FileSHP */
		[ System.CLSCompliant( false ), 
		  System.Runtime.InteropServices.ComVisible( false ) ] 
		public class aaj : LorlaRel.NDK.TGIS_FileSHPInternal.ShpFileFactory
		{
		    public static LorlaRel.NDK.TGIS_FileSHP.aaj dtk = 
		        new LorlaRel.NDK.TGIS_FileSHP.aaj();
		    
		    public aaj() : base()
		    {
		        FInstanceTypeHandle = typeof( LorlaRel.NDK.TGIS_FileSHP ).TypeHandle;
		        FClassParent        = LorlaRel.NDK.TGIS_FileSHPInternal.ShpFileFactory.ShpFactoryInstance;
		    }
		    
		    // Static constructor.
		    static aaj()
		    {
		        RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.TGIS_FileSHP).TypeHandle );
		    }
		    
		    /// <summary>
		    /// Creates the file object with the same arguments as the public constructor.
		    /// </summary>
		    public override Object OpenStream
		    (
		         [ System.Runtime.InteropServices.In ] String _path,
		         [ System.Runtime.InteropServices.In ] bool _write,
		         [ System.Runtime.InteropServices.In ] TGIS_ReadWriteEvent _onread,
		         [ System.Runtime.InteropServices.In ] TGIS_ReadWriteEvent _onwrite
		    )
		    {
		        return new TGIS_FileSHP( _path, _write, _onread, _onwrite );
		    }
		} /* aaj */
		#endregion Static

		/* END - custom code TGIS_FileSHP */
	} /* TGIS_FileSHP */
}
