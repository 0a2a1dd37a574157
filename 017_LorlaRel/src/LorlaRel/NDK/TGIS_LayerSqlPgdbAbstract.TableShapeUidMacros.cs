/*
 * Carries the row-level SQL steps of the personal-geodatabase layer: setting the layer up from its
 * metadata, dropping its tables, writing and deleting shapes together with their spatial-index
 * rows, reading and reserving uids, and fetching records for field reads. Writes go through oGisDb
 * to table slot 0 for the layer's table and slot 1 for the index table. The write methods do
 * nothing, or return -1, on a read-only layer. setUp connects through macroConnect, reads the
 * layer's settings from a metadata query and registers fields through macroAddField, which hides
 * the uid column. macroShapeUpdate and macroUidReserve then depend on those fields, on the index
 * grid and on lastUid. Most steps swallow database errors and fall back to defaults, while shape
 * and uid writes retry failed posts.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
namespace LorlaRel.NDK
{
	/// <summary>
	///   <para>
	///     Abstract class for internal use only.
	///   </para>
	/// </summary>
	public abstract partial class TGIS_LayerSqlPgdbAbstract : LorlaRel.NDK.TGIS_LayerVector
	{
		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual void macroTableDrop(  )
		{
			// Nothing is dropped on a read-only layer.
			if (!isReadOnly)
			{
				// The drops run in one restructure transaction, which is committed in the finally
				// even when some of them failed.
				oGisDb.sqlTransactRestructStart();
				try
				{
					// Each drop statement has its own empty catch, so a failing statement does not
					// stop the ones after it.
					try
					{
						// Positions 55 to 59 are each formatted with the layer's table name as
						// their only argument.
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 55 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					try
					{
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 56 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					try
					{
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 57 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					try
					{
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 58 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					try
					{
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 59 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					try
					{
						// Position 35 is formatted once with the layer's table and, below, once
						// more with the index table.
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 35 ), new object [] {nameTable} ) );
					}
					catch (System.Exception)
					{
					}
					// try dropping the index as well, to make sure the index is deleted
					try
					{
						oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 35 ), new object [] {nameTableIndex} ) );
					}
					catch (System.Exception)
					{
					}
				}
				finally
				{
					oGisDb.sqlTransactRestructCommit();
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual void macroTableSetField( [In]int _id,  [In]string _name,  [In] [Elrevia.Vcl.OleVariant] object _val )
		{
			if (!isReadOnly)
			{
				// FindField gives the field's position. A negative result means the name is not a
				// layer field, as with the columns of positions 106, 112 and 113.
				int n=FindField(_name);
				// Errors from sqlTableSetField are swallowed, so a value that cannot be written
				// leaves the column unset without telling the caller. Such failures also never
				// trigger the retries in macroShapeUpdate.
				try
				{
					// A found field that is not FileFormat is written under its ExportName and
					// NewWidth. A missing name, or a FileFormat one such as the uid column hidden
					// by macroAddField, is written as given, with width 1.
					if (n >= 0 && !FieldInfo( n ).FileFormat)
					{
						oGisDb.sqlTableSetField( _id, FieldInfo( n ).ExportName, _val, FieldInfo( n ).NewWidth );
					}
					else
					{
						oGisDb.sqlTableSetField( _id, _name, _val, 1 );
					}
				}
				catch (System.Exception)
				{
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual void macroShapeDelete( [In]int _uid )
		{
			if (!isReadOnly)
			{
				try
				{
					// Both deletes use position 52 with a table, the uid column and the uid. Each
					// delete swallows its own error, so the index row is still deleted when the
					// first delete fails.
					oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 52 ), new object [] {nameTable, nameColumnUID, _uid} ) );
				}
				catch (System.Exception)
				{
				}
				try
				{
					// The index row is matched by nameColumnUID here. macroShapeUpdate, by
					// contrast, finds index rows through the column of position 107.
					oGisDb.sqlExec( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 52 ), new object [] {nameTableIndex, nameColumnUID, _uid} ) );
				}
				catch (System.Exception)
				{
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual void macroShapeUpdate( [In]LorlaRel.NDK.TGIS_Shape _shp, [In]bool _import )
		{
			if (!isReadOnly)
			{
				TGIS_FieldInfo fld;
				// i2 keeps the uid of the latest attempt and is used after the loop to key the
				// index row.
				int i2=-1;
				int i;
				object vl;
				string str;
				LorlaRel.NDK.TGIS_Extent r;
				// The row write runs in an update transaction that is committed in the finally,
				// even when the retries give up and rethrow. The index row is written only after
				// that commit, outside the transaction.
				oGisDb.sqlTransactUpdateStart();
				try
				{
					// n counts the attempts left. The value 999 marks the first attempt. Success
					// sets n to 0 to leave the loop. Each failure subtracts one, and at 0 the
					// exception is rethrown, so there are at most 999 attempts.
					int n=999;
					do
					{
						try
						{
							// get next uid
							if (_import)
							{
								// A negative lastUid, as set by macroUpdateStart, means no uid has
								// been taken in this update yet, so the table's last uid is read
								// once. For example, if macroUidLast gives 41, the first imported
								// shape gets 42 and the next one 43.
								if (lastUid < 0)
								{
									lastUid = macroUidLast();
								}
								lastUid += 1;
								i2 = lastUid;
								// The row is appended only on the first attempt. Retries write the
								// new uid through macroTableSetField without appending again.
								if (n == 999)
								{
									sqlTableAppend( 0, nameTable, _shp.ShapeType );
								}
								// When no uid column is configured, the column name stored at
								// position 106 is used instead.
								if (String.IsNullOrEmpty( nameColumnUID ))
								{
									macroTableSetField( 0, getCmd( 106 ), i2 );
								}
								else
								{
									macroTableSetField( 0, nameColumnUID, i2 );
								}
							}
							else
							{
								// An update keeps the shape's own uid and opens its existing row
								// for writing instead of appending a new one.
								i2 = _shp.Uid;
								sqlTableOpenWrite( 0, nameTable, nameColumnUID, i2 );
							}
							// save geometry
							sqlTableSetGeometry( 0, nameColumnGeometry, _shp );
							// save rest of fields
							int i1t;
							// i1t is the last field index, so the loop visits indexes 0 to
							// Fields.Count - 1 and runs zero times when there are no fields.
							for(i1t = Fields.Count - 1, i = 0; i != i1t +1; i++)
							{
								fld = FieldInfo( i );
								// Deleted fields and FileFormat fields, such as the uid column
								// hidden by macroAddField, are skipped.
								if (!fld.Deleted && !fld.FileFormat)
								{
									vl = _shp.GetFieldEx( fld.NewName );
									switch (fld.FieldType)
									{
										case LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString:
											// A null string value is passed on unchanged. Only
											// non-null values are turned into text.
											if (Elrevia.Vcl.Units.Variants.VarIsNull( vl ))
											{
												macroTableSetField( 0, fld.NewName, vl );
											}
											else
											{
												str = System.Convert.ToString( vl );
												// When iCodePage and iOutCodePage differ, the text
												// goes through ConvertStr2StrCP, with iOutCodePage
												// given before iCodePage.
												if (iCodePage != iOutCodePage)
												{
													str = LorlaRel.NDK.Units.GisDefs.ConvertStr2StrCP( str, iOutCodePage, iCodePage );
												}
												macroTableSetField( 0, fld.NewName, str );
											}
											break;
										case LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber:
											macroTableSetField( 0, fld.NewName, vl );
											break;
										case LorlaRel.NDK.TGIS_FieldType.gisFieldTypeFloat:
											macroTableSetField( 0, fld.NewName, vl );
											break;
										case LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean:
											macroTableSetField( 0, fld.NewName, vl );
											break;
										case LorlaRel.NDK.TGIS_FieldType.gisFieldTypeDate:
											macroTableSetField( 0, fld.NewName, vl );
											break;
										default:
											// This throw is caught by the catch below like any
											// failed write. It is therefore retried, with a new
											// uid when importing, until the attempts run out, and
											// then rethrown.
											throw new LorlaRel.NDK.EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_WRONGFIELD, "", 0 );
									}
								}
							}
							// save virtual layer length/area
							if (_shp.ShapeType == LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeArc
								|| _shp.ShapeType == LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon
							   )
							{
								// Arcs and polygons also get their length in the column of
								// position 112. Polygons additionally get their area in the column
								// of position 113.
								macroTableSetField( 0, getCmd( 112 ), _shp.Length() );
							}
							if (_shp.ShapeType == LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon)
							{
								macroTableSetField( 0, getCmd( 113 ), _shp.Area() );
							}
							oGisDb.sqlTablePost( 0 );
							n = 0; // exit loop
						}
						catch (System.Exception)
						{
							// correct uid
							n -= 1;
							if (n <= 0)
							{
								throw;
							}
							// Before retrying, the thread sleeps for a random 0 to 9 milliseconds
							// and lastUid is refreshed from GetLastUid. An import retry then
							// continues from that value plus one.
							System.Threading.Thread.Sleep( Elrevia.Delphi.Units.System.Random( 10 ) );
							lastUid = GetLastUid();
						} // rexec insert for conflict
					}
					while (n > 0);
				}
				finally
				{
					oGisDb.sqlTransactUpdateCommit();
				}
				// save spatial index record
				try
				{
					// Imported shapes and new shapes get a new index row, keyed by the column of
					// position 107 and set to i2. Other shapes reopen their existing index row
					// through that key.
					if (_import || _shp.IsNewShape)
					{
						sqlTableAppend( 1, nameTableIndex, _shp.ShapeType );
						macroTableSetField( 1, getCmd( 107 ), i2 );
					}
					else
					{
						sqlTableOpenWrite( 1, nameTableIndex, getCmd( 107 ), i2 );
					}
					
					// With a grid, each extent bound becomes a cell number, truncated toward zero.
					// For example, XMin 1250 with origin 1000 and grid 100 gives 2.5, stored as 2.
					// A bound 50 left of the origin gives -0.5, stored as 0, the same cell as 50
					// right of it.
					if (idxGridSize > 0)
					{
						r = _shp.Extent;
						r.XMin = System.Math.Truncate( ( r.XMin - idxOriginX ) / idxGridSize );
						r.XMax = System.Math.Truncate( ( r.XMax - idxOriginX ) / idxGridSize );
						r.YMin = System.Math.Truncate( ( r.YMin - idxOriginY ) / idxGridSize );
						r.YMax = System.Math.Truncate( ( r.YMax - idxOriginY ) / idxGridSize );
						macroTableSetField( 1, getCmd( 92 ), r.XMin );
						macroTableSetField( 1, getCmd( 93 ), r.XMax );
						macroTableSetField( 1, getCmd( 94 ), r.YMin );
						macroTableSetField( 1, getCmd( 95 ), r.YMax );
					}
					else
					{
						// Without a grid (size 0, which is also setUp's fallback), all four cell
						// columns are written as 0.
						macroTableSetField( 1, getCmd( 92 ), (SByte)0 );
						macroTableSetField( 1, getCmd( 93 ), (SByte)0 );
						macroTableSetField( 1, getCmd( 94 ), (SByte)0 );
						macroTableSetField( 1, getCmd( 95 ), (SByte)0 );
					}
					// Any failure while writing the index row is swallowed, so the committed shape
					// row can remain without a matching index row.
					oGisDb.sqlTablePost( 1 );
				}
				catch (System.Exception)
				{
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual int macroUidLast(  )
		{
			int result;
			// The query is opened outside the try, so a failure to open it propagates. A failure
			// to read or convert the value at position 110 yields 0, which makes macroUidNew
			// return 1.
			oGisDb.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 41 ), new object [] {nameTable} ) );
			try
			{
				try
				{
					result = System.Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd( 110 ) ) );
				}
				catch (System.Exception)
				{
					result = 0;
				}
			}
			finally
			{
				oGisDb.sqlQueryClose();
			}
			return result;
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal int macroUidReserve(  )
		{
			int result;
			int uid;
			// A read-only layer reserves nothing and returns -1.
			if (!isReadOnly)
			{
				// macroUpdateStart resets lastUid. macroUpdateEnd, called in the finally, closes
				// table slot 0 even when every attempt failed.
				macroUpdateStart();
				try
				{
					uid = -1;
					// next uid
					int i1 = 999;
					// This uses the same retry scheme as macroShapeUpdate: up to 999 attempts,
					// with the row appended only on the first. The first uid comes from
					// macroUidNew and each retry tries the next number. For example, a last uid of
					// 41 gives 42, and after one failed post, 43.
					do
					{
						try
						{
							if (uid < 0)
							{
								uid = macroUidNew();
							}
							else
							{
								uid += 1;
							}
							if (i1 == 999)
							{
								// The reserved row is appended with gisShapeTypeUnknown, and this
								// method writes only its uid.
								sqlTableAppend( 0, nameTable, LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeUnknown );
							}
							if (String.IsNullOrEmpty( nameColumnUID ))
							{
								macroTableSetField( 0, getCmd( 106 ), uid );
							}
							else
							{
								macroTableSetField( 0, nameColumnUID, uid );
							}
							oGisDb.sqlTablePost( 0 );
							i1 = 0; // exit loop
						}
						catch (System.Exception)
						{
							// correct uid
							i1 -= 1;
							if (i1 <= 0)
							{
								throw;
							}
							System.Threading.Thread.Sleep( Elrevia.Delphi.Units.System.Random( 10 ) );
							lastUid = GetLastUid();
						} // rexec insert for conflict
					}
					while (i1 > 0);
					
					result = uid;
				}
				finally
				{
					macroUpdateEnd();
				}
			}
			else
			{
				result = -1;
			}
			return result;
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual int macroUidNew(  )
		{
			int result;
			// The result is one more than macroUidLast: 41 gives 42, and a failed read, which
			// returns 0, gives 1.
			result = macroUidLast() + 1;
			return result;
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal void macroAddField( [In]string _uidname,  [In]string _name,  [In]LorlaRel.NDK.TGIS_FieldType _type,  [In]int _width,  [In]int _decimal,  [In] [DefaultParameterValue(true)] bool _saved,  [In] [DefaultParameterValue(0)] int _binary )
		{
			// The field is always added first. When its name equals _uidname, ignoring case, the
			// last entry in Fields is marked FileFormat, ReadOnly and Hidden. This keeps the uid
			// column out of the attribute loop in macroShapeUpdate and makes macroTableSetField
			// write it under its raw name.
			AddFieldInternal(_name, _type, _width, _decimal, _saved, _binary);
			if (Elrevia.Vcl.Units.SysUtils.CompareText( _name, _uidname ) == 0)
			{
				if (Fields.Count > 0)
				{
					TGIS_FieldInfo fld;
					fld = FieldInfo( Fields.Count - 1 );
					fld.FileFormat = true;
					fld.ReadOnly = true;
					fld.Hidden = true;
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal void updateDialectList( [In]string _name,  [In]string _value )
		{
			// A value that differs from _name (compared ordinally, so case-sensitively) replaces
			// or adds the entry made of _name, the decoded separator and _value. A value equal to
			// _name removes any existing entry and adds nothing.
			int n=FSQLDialectList.IndexOfName(_name);
			if (n != -1)
			{
				if (String.CompareOrdinal( _name, _value ) != 0)
				{
					FSQLDialectList.set_Strings( n, _name + TextHelpers.DecodeBase64Unicode( "PQA=" ) + _value );
				}
				else
				{
					FSQLDialectList.Delete( n );
				}
			}
			else
			{
				if (String.CompareOrdinal( _name, _value ) != 0)
				{
					FSQLDialectList.Add( _name + TextHelpers.DecodeBase64Unicode( "PQA=" ) + _value );
				}
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal virtual bool macroFetchRecord( [In]int _uid )
		{
			bool result;
			result = true;
			// The open query is reused when it is not at its end and its GEOUID equals _uid.
			// object.Equals compares boxed values, so a GEOUID of a numeric type other than int
			// counts as different and causes a reopen.
			if (!oGisDb.sqlQueryEof() && object.Equals( sqlQueryGetGEOUID(), _uid ))
			{
				result = false;
			}
			if (result)
			{
				oGisDb.sqlQueryClose();
				// Otherwise the record is selected from View through position 46, with the uid
				// column and the uid. The true result tells the caller that the query was
				// reopened.
				oGisDb.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 46 ), new object [] {View, nameColumnUID, _uid} ) );
			}
			return result;
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal void parseConfigLayerName(  )
		{
			TGIS_Tokenizer toks=new TGIS_Tokenizer();
			try
			{
				// The layer name is split at ';' into the table and an optional dataset. For
				// example, roads;transport gives table roads and dataset transport, while roads
				// alone gives an empty dataset.
				toks.ExecuteEx(nameLayer, ';', ' ');
				if (toks.Result.Count == 0 || String.IsNullOrEmpty( toks.Result.get_Strings( 0 ) ))
				{
					// An empty layer name, or an empty first part, raises GIS_RS_ERR_BADPARAM.
					throw new LorlaRel.NDK.EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPARAM, "", 0 );
				}
				// Three or more parts match no case, so nameTable and nameDataset keep their
				// previous values.
				switch (toks.Result.Count)
				{
					case 1:
						nameTable = toks.Result.get_Strings( 0 );
						nameDataset = "";
						break;
					case 2:
						nameTable = toks.Result.get_Strings( 0 );
						nameDataset = toks.Result.get_Strings( 1 );
						break;
				}
			}
			finally
			{
				toks.Free();
			}
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal override void setUseRTree( [In]bool _value )
		{
			/* RTree is not used for this layer */
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		[return: Elrevia.Vcl.Variant]
		protected internal override object getFieldInternal( [In]int _uid,  [In]string _field )
		{
			// macroFetchRecord positions the query on _uid. If the query is at its end afterwards,
			// there is no such record; that case and a failed read both give Unassigned.
			macroFetchRecord( _uid );
			object result;
			if (!oGisDb.sqlQueryEof())
			{
				try
				{
					result = oGisDb.sqlQueryGetField( _field );
				}
				catch (System.Exception)
				{
					result = Elrevia.Vcl.Units.Variants.Unassigned();
				}
			}
			else
			{
				result = Elrevia.Vcl.Units.Variants.Unassigned();
			}
			return result;
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		protected internal override void setUp(  )
		{
			// R-tree use is switched off before base.setUp runs, and setUseRTree ignores any later
			// attempt to turn it on.
			FUseRTree = false;
			base.setUp();
			
			FSubType = FSubType | LorlaRel.NDK.TGIS_LayerSubType.gisLayerSubTypePersistent | LorlaRel.NDK.TGIS_LayerSubType.gisLayerSubTypeExportable;
			
			// macroConnect must run first, because it sets the parameters, the table name and the
			// command list that the queries below use.
			macroConnect();
			oGisDb.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 38 ), new object [] {nameTable} ) );
			// No metadata row for the table means the layer does not exist. The query is closed
			// before the exception leaves.
			if (oGisDb.sqlQueryEof())
			{
				oGisDb.sqlQueryClose();
				throw new LorlaRel.NDK.EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LAYERNOEXIST, Table, 0 );
			}
			// DefaultShapeType:
			int i;
			LorlaRel.NDK.TGIS_Extent r = new LorlaRel.NDK.TGIS_Extent();
			try
			{
				// The stored geometry code maps 1 to point, 2 to multipoint, 3 to arc and 4 to
				// polygon. Any other code, or a value that cannot be read, gives unknown.
				i = System.Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd( 103 ) ) );
				switch (i)
				{
					case 1:
						DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePoint;
						break;
					case 2:
						DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeMultiPoint;
						break;
					case 3:
						DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeArc;
						break;
					case 4:
						DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon;
						break;
					default:
						DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeUnknown;
						break;
				}
			}
			catch (System.Exception)
			{
				DefaultShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeUnknown;
			}
			try
			{
				// Each setting is read on its own with its own fallback: the spatial reference id
				// and the false origins default to 0, and the three scales default to 1.
				srId = System.Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd( 116 ) ) );
			}
			catch (System.Exception)
			{
				srId = 0;
			}
			try
			{
				falseX = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 118 ) ) );
			}
			catch (System.Exception)
			{
				falseX = 0;
			}
			try
			{
				falseY = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 119 ) ) );
			}
			catch (System.Exception)
			{
				falseY = 0;
			}
			try
			{
				falseZ = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 120 ) ) );
			}
			catch (System.Exception)
			{
				falseZ = 0;
			}
			try
			{
				falseM = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 121 ) ) );
			}
			catch (System.Exception)
			{
				falseM = 0;
			}
			try
			{
				scaleXY = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 122 ) ) );
			}
			catch (System.Exception)
			{
				scaleXY = 1;
			}
			try
			{
				scaleZ = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 123 ) ) );
			}
			catch (System.Exception)
			{
				scaleZ = 1;
			}
			try
			{
				scaleM = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 124 ) ) );
			}
			catch (System.Exception)
			{
				scaleM = 1;
			}
			try
			{
				// The extent is assigned only when all four bounds can be read. A single failure
				// gives GisNoWorld, even if the other bounds were read.
				r.XMin = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 96 ) ) );
				r.XMax = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 97 ) ) );
				r.YMin = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 98 ) ) );
				r.YMax = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 99 ) ) );
				
				Extent = r;
			}
			catch (System.Exception)
			{
				Extent = LorlaRel.NDK.Units.GisDefs.GisNoWorld();
			}
			try
			{
				// The origin and the grid size fall back to 0 together. A grid size of 0 makes
				// macroShapeUpdate write zero cell numbers.
				idxOriginX = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 100 ) ) );
				idxOriginY = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 101 ) ) );
				idxGridSize = System.Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd( 102 ) ) );
			}
			catch (System.Exception)
			{
				idxOriginX = 0;
				idxOriginY = 0;
				idxGridSize = 0;
			}
			oGisDb.sqlQueryClose();
			try
			{
				// The shape count comes from position 43 and is 0 when the query or the value
				// fails. The query is closed in every case.
				oGisDb.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 43 ), new object [] {nameTable} ) );
				idxCount = System.Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd( 110 ) ) );
			}
			catch (System.Exception)
			{
				idxCount = 0;
			}
			finally
			{
				oGisDb.sqlQueryClose();
			}
			// Position 45 is opened with a filter formatted from nameColumnUID. sqlQueryStructure
			// then reports the query's columns to macroAddField, which hides the uid column.
			oGisDb.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( getCmd( 45 ), new object [] {nameTable, Elrevia.Vcl.Units.SysUtils.Format( TextHelpers.DecodeBase64Unicode( "JQBzAD0AMAA=" ), new object [] {nameColumnUID} )} ) );
			oGisDb.sqlQueryStructure( nameColumnUID, new TGIS_OnLayerAddField( macroAddField ) );
			oGisDb.sqlQueryClose();
			fixGEOUID = -1;
			
			FFileInfo = TextHelpers.DecodeBase64Unicode( "RQBTAFIASQAgAFAAZQByAHMAbwBuAGEAbAAgAEcAZQBvAGQAYQB0AGEAYgBhAHMAZQAgACgAVABUAEsATABTACkA" );
		}

		/// <summary>
		///   <para>
		///     Internal use only
		///   </para>
		/// </summary>
		public override void Dispose(  )
		{
			// Disposed_ makes a second call do nothing. Each owned object is freed through
			// FreeObject, and its field is set to what FreeObject leaves, cast back to the field's
			// type. The base class is disposed only after all of them.
			if (!Disposed_)
			{
				object obj = FSQLParameters;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				FSQLParameters = obj as Elrevia.Vcl.TStringList;
				obj = FSQLDialectList;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				FSQLDialectList = obj as Elrevia.Vcl.TStringList;
				obj = FSQLCommands;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				FSQLCommands = obj as Elrevia.Vcl.TStringList;
				obj = currPoint;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				currPoint = obj as LorlaRel.NDK.TGIS_ShapePoint;
				obj = currMultipoint;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				currMultipoint = obj as LorlaRel.NDK.TGIS_ShapeMultiPoint;
				obj = currArc;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				currArc = obj as LorlaRel.NDK.TGIS_ShapeArc;
				obj = currPolygon;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				currPolygon = obj as LorlaRel.NDK.TGIS_ShapePolygon;
				obj = tmpPasswords;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
				tmpPasswords = obj as LorlaRel.NDK.TGIS_PasswordList;
				
				base.Dispose();
				Disposed_ = true;
			}
		}
	}
}
