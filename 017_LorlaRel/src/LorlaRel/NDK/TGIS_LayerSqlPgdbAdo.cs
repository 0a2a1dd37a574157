namespace LorlaRel.NDK;

using System;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Delphi.Classes;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using static Elrevia.Vcl.Units.Classes;

using LorlaRel.NDK.Units;
	
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlPgdbAdo")]
public class TGIS_LayerSqlPgdbAdo : TGIS_LayerSqlPgdbAbstract
{
	public TGIS_LayerSqlPgdbAdo(
	) : base()
	{
		// preset database engines for connection
		oGisDb = new TGIS_DbAdo();
	}

	static TGIS_LayerSqlPgdbAdo()
	{
		// Forces the static setup of the unit class before the layer is used.
		System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlPgdbAdo).TypeHandle);
	}

	/// <summary>
	///   Get a shape from a table at cursor position.
	/// </summary>
	/// <param name="_uid">
	///   id of shape to copy into
	/// </param>
	/// <param name="_type">
	///   type of shape to retrieve
	/// </param>
	protected internal override void sqlQueryGetGeometry(
		[System.Runtime.InteropServices.In] int _uid,
		[System.Runtime.InteropServices.In] TGIS_ShapeType _type
	)
	{
		TGIS_Bytes oGeom;
		TGIS_Bytes bufPoints;

		oGeom = oGisDb.sqlQueryGetGeomPtr(getCmdGEOMETRY(), System.String.Empty);
		try
		{
			// The stored type code is read but not used; the shape kind comes from _type.
			oGeom.ReadInt32(0);
			// skip geometry type
			bufPoints = new TGIS_Bytes(oGeom.Memory,
							 4 );

			// An existing current shape is kept as it is; only an empty slot is filled from the
			// blob.
			if ( currShape == null )
				switch ( _type )
				{
					case TGIS_ShapeType.gisShapeTypePoint:
						currPoint.Recreate( null,
											bufPoints, true,
											_uid, this
											);
						currShape = currPoint;
						break;
					case TGIS_ShapeType.gisShapeTypeMultiPoint:
						currMultipoint.Recreate( null,
											bufPoints, true,
											_uid, this
											);
						currShape = currMultipoint;
						break;
					case TGIS_ShapeType.gisShapeTypeArc:
						currArc.Recreate( null,
											bufPoints, true,
											_uid, this
											);
						currShape = currArc;
						break;
					case TGIS_ShapeType.gisShapeTypePolygon:
						currPolygon.Recreate( null,
											bufPoints, true,
											_uid, this
											);
						currShape = currPolygon;
						break;
					// An unsupported _type leaves no current shape.
					default:
						currShape = null;
						break;
				}
		}
		finally
		{
			// Runs even if Recreate throws, so the geometry query is always unprepared.
			oGisDb.sqlQueryUnPrepareGetGeom();
		}
	}

	/// <summary>
	/// Internal usage only!<br />
	/// Overwritten usage: Append a table.<br />
	/// Note: not required to call manually!.
	/// </summary>
	/// <param name="_id">
	///   table id
	/// </param>
	/// <param name="_table">
	///   table name
	/// </param>
	/// <param name="_type">
	///   type of shape
	/// </param>
	protected internal override void sqlTableAppend(
		[System.Runtime.InteropServices.In] int _id,
		[System.Runtime.InteropServices.In] string _table,
		[System.Runtime.InteropServices.In] TGIS_ShapeType _type
	)
	{
		string command;

		// Builds the same select as sqlTableOpenWrite, but with uid -1 instead of a shape uid.
		command = prepareSelectCommand( _table,
										prepareFilterUid( _table, -1 )
										 );
		oGisDb.sqlTableAppend( _id, command );
	}

	/// <summary>
	/// Internal usage only!<br />
	/// Overwritten usage: Open a table in update mode.<br />
	/// Note: not required to call manually!.
	/// </summary>
	/// <param name="_id">
	///   table id
	/// </param>
	/// <param name="_table">
	///   table name
	/// </param>
	/// <param name="_uidCol">
	///   name of uid column
	/// </param>
	/// <param name="_uidVal">
	///   value of uid to retrieve
	/// </param>
	protected internal override void sqlTableOpenWrite(
		[System.Runtime.InteropServices.In] int _id,
		[System.Runtime.InteropServices.In] string _table,
		[System.Runtime.InteropServices.In] string _uidCol,
		[System.Runtime.InteropServices.In] int _uidVal
	)
	{
		string command;

		command = prepareSelectCommand( _table,
										prepareFilterUid( _table, _uidVal )
										 );
		oGisDb.sqlTableOpenWrite( _id, command );
	}

	/// <summary>
	/// Internal usage only!<br />
	/// Overwritten usage: Set geometry for existing table.<br />
	/// Note: not required to call manually!.
	/// </summary>
	/// <param name="_id">
	///   table id
	/// </param>
	/// <param name="_name">
	///   fieldname
	/// </param>
	/// <param name="_shp">
	///   Shape object
	/// </param>
	protected internal override void sqlTableSetGeometry(
		[System.Runtime.InteropServices.In] int _id,
		[System.Runtime.InteropServices.In] string _name,
		[System.Runtime.InteropServices.In] TGIS_Shape _shp
	)
	{
		object geomPtr;
		int sPts;
		int shapeTypDb;
		int sParts;
		byte[] data = null;
		TGIS_Bytes dataID;
		object obj1;
		object obj2;
		int[] ArrayBounds = new int[2];
		ArrayBounds[0] = 0;
		ArrayBounds[1] = _shp.GeometrySize + 4;
		geomPtr = OleVariantHelper.op_Implicit(Elrevia.Vcl.Units.Variants.VarArrayCreate(ArrayBounds, 17));

		// Unlisted shape kinds are written with type code 0.
		switch (((byte)( _shp.ShapeType)))
		{
			default:
				shapeTypDb = 0; // null shape
				break;
			case ((byte)TGIS_ShapeType.gisShapeTypePoint):
				shapeTypDb = 1; // point
				break;
			case ((byte)TGIS_ShapeType.gisShapeTypeArc):
				shapeTypDb = 3; // arc
				break;
			case ((byte)TGIS_ShapeType.gisShapeTypePolygon):
				shapeTypDb = 5; // polygon
				break;
			case ((byte)TGIS_ShapeType.gisShapeTypeMultiPoint):
				shapeTypDb = 8; // multipoint
				break;
		}
		// Blob layout is [type:4][parts][points]. For example, with 8 bytes of parts and 32 of
		// points the blob is 44 bytes and the points start at offset 12.
		if ( _shp.Parts != null )
		{
			sParts = _shp.PartsSize;
			sPts = _shp.PointsSize;
			Array.Resize( ref data, sParts + sPts + 4 );
			dataID = new TGIS_Bytes( data, 0 );
			dataID.WriteInt32( 0, shapeTypDb ); // type LE
			obj1 = dataID;
			// Only the wrapper is freed; the header bytes stay in data, which is filled after it.
			GisDefs.FreeObject(ref obj1);
			dataID = obj1 as TGIS_Bytes;
			Array.Copy( _shp.Parts, 0, data, 4, sParts );
			Array.Copy( _shp.Points, 0, data, sParts + 4, sPts );
			geomPtr = OleVariantHelper.op_Implicit(data);
		}
		else
		{
			sPts = _shp.PointsSize;
			Array.Resize( ref data, sPts + 4 );
			dataID = new TGIS_Bytes( data, 0 );
			dataID.WriteInt32( 0, shapeTypDb ); // type LE
			obj2 = dataID;
			GisDefs.FreeObject(ref obj2);
			dataID = obj2 as TGIS_Bytes;
			Array.Copy( _shp.Points, 0, data, 4, sPts );
			geomPtr = OleVariantHelper.op_Implicit(data);
		}
		oGisDb.sqlTableSetGeometry( _id, _name, geomPtr, null );
		// The variant is reset once the driver has taken the value.
		geomPtr = OleVariantHelper.op_Implicit(Elrevia.Vcl.Units.Variants.Unassigned());
	}

	/// <summary>
	/// Retrieve name of GEO_UID column.
	/// </summary>
	/// <returns>
	/// name of GEO_UID column
	/// </returns>
	protected internal override string sqlQueryNameGEOUID()
	{
		// A negative fixGEOUID means the name is not resolved yet. The driver picks one of the two
		// candidate names once, and later calls reuse that index.
		if ( fixGEOUID < 0 )
			fixGEOUID = oGisDb.sqlQueryNameGEOUID( getCmdGEOUID(0),
												  getCmdGEOUID(1)
												   );

			string Result= getCmdGEOUID(fixGEOUID);
	return Result;
	}

	/// <summary>
	/// Retrieve active table GEO_UID value.
	/// </summary>
	/// <returns>
	/// Value representing Shape's id
	/// </returns>
	[return:Elrevia.Vcl.OleVariant]
	protected internal override object sqlQueryGetGEOUID(
	)
	{
		object Result = OleVariantHelper.op_Implicit(oGisDb.sqlQueryGetGEOUID( sqlQueryNameGEOUID() ));

	return Result;
	}

	/// <summary>
	/// Internal usage only!<br />
	/// Locate a field index matching binded filter field.<br />
	/// </summary>
	/// <param name="_field">
	///   filtered field name to searched
	/// </param>
	/// <returns>
	///   index of field if found found; -1 otherwise
	/// </returns>
	protected internal override int bindFieldInternal(
		[System.Runtime.InteropServices.In] string _field
	)
	{
		int Result = oGisDb.sqlBindField( _field );

	return Result;
	}

	/// <summary>
	/// Get value of binded field for a shape. Most of the query processing is done here.
	/// </summary>
	/// <param name="_shape">
	///   shape which query should be done
	///   if _shape==null, then parsed out value is a field name
	/// </param>
	/// <param name="_field">
	///   position of binded field
	/// </param>
	/// <returns>
	///   value of a field
	/// </returns>
	[return:Elrevia.Vcl.Variant]
	protected internal override object getBindedFieldInternal(
		[System.Runtime.InteropServices.In] object _shape,
		[System.Runtime.InteropServices.In] int _field
	)
	{
		TGIS_Shape shp;
		bool refreshRow ;
		object Result = Elrevia.Vcl.Units.Variants.Unassigned();

		// A null or non-shape argument returns Unassigned.
		shp = _shape as TGIS_Shape;
		if ( shp != null )
		{
			// For an editable shape whose record is fetched, the bound fields are reloaded before
			// the value is read.
			if ( ( shp.IsEditable ) && ( macroFetchRecord( shp.Uid ) ) )
				oGisDb.sqlGetBindedField( -1, true );

			// The shape is fetched only when it differs from the current one, so reading several
			// fields of one shape loads it once. The same flag tells the driver whether to reload
			// the row.
			refreshRow = (currShape == null) || (currShape.Uid != shp.Uid);

			if ( refreshRow )
				currShape = GetShape( shp.Uid );

			Result = oGisDb.sqlGetBindedField( _field, refreshRow );
		}

	return Result;
	}

	/// <summary>
	/// Release resources held by the layer.
	/// </summary>
	public override void Dispose()
	{
		// Makes repeated Dispose calls do nothing; the flag is set only after base cleanup
		// finishes.
		if ( Disposed_ ) return;

		// clean system resources, e.g. close file, close connection, kill thread
		{object ___o2 = oGisDb;GisDefs.FreeObject(ref ___o2);oGisDb = ___o2 as TGIS_DbAbstract;}

		// always the latest
		base.Dispose();

		Disposed_ = true;
	}

	/// <summary>
	///   Physically create new table (used when DB connected) for a layer.
	/// </summary>
	/// <param name="_path">
	///   name of layer to build
	/// </param>
	/// <param name="_extent">
	///   extent of layer; if Extend(0, 0, 0, 0) then extent
	///   will be calculated as based on a path.
	/// </param>
	/// <param name="_type">
	///   shape type contained by a layer
	/// </param>
	public override void Build(
		[System.Runtime.InteropServices.In] string _path,
		[System.Runtime.InteropServices.In] TGIS_Extent _extent,
		[System.Runtime.InteropServices.In] TGIS_ShapeType _type
	)
	{
		// base.Build runs even if sqlBuild throws, and the exception still propagates.
		try
		{
			oGisDb.sqlBuild( _path, _extent, _type, TextHelpers.DecodeBase64Unicode("UABlAHIAcwBvAG4AYQBsAEcAZABiAA=="), Name);
		}
		finally
		{
			base.Build(_path, _extent, _type);
		}
	}

	[System.CLSCompliant(false)]
	[System.Runtime.InteropServices.ComVisible(false)]
	public class AdoLayerFactory : TGIS_LayerSqlPgdbAbstract.LayerFactory
	{
		public AdoLayerFactory(
		)
			: base()
		{
			// The factory creates this layer type and links to the abstract layer factory as its
			// parent.
			FInstanceTypeHandle = typeof(TGIS_LayerSqlPgdbAdo).TypeHandle;
			FClassParent = TGIS_LayerSqlPgdbAbstract.LayerFactory.Instance;
		}

		public static TGIS_LayerSqlPgdbAdo.AdoLayerFactory Instance17;
		static AdoLayerFactory()
		{
			// Creates the shared factory instance, then forces the layer's static constructor,
			// which runs the unit setup too.
			Instance17 = new TGIS_LayerSqlPgdbAdo.AdoLayerFactory();
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlPgdbAdo).TypeHandle);
		}
	
		public override object CreateInstance()
		{
			object Result = new TGIS_LayerSqlPgdbAdo();

			return (object)Result;
		}
	}
}
