/*
 * Keeps a vector layer in SQL tables and exposes its public operations. Build and ImportLayer
 * create or replace the tables. ImportLayer and SaveData write shapes between macroUpdateStart and
 * macroUpdateEnd, then record the extent with macroMasterUpdate. MoveFirst opens a query chosen by
 * scope, grid index and join settings, and MoveNext walks its rows before falling back to
 * nextCandidate. MoveFirst, MoveNext, Shape and GetShape share the cursor state in currShape,
 * isFirst, isEof and memGID, so MoveFirst must run before MoveNext or Shape are used.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	public abstract partial class TGIS_LayerSqlPgdbAbstract : TGIS_LayerVector
	{
		/// <summary>
		/// Named SQL parameters are read and written through getSQLParameter and setSQLParameter,
		/// so this indexer holds no storage of its own.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[System.Runtime.CompilerServices.IndexerName("SQLParameter")]
		#region Indexers
		public string this[[System.Runtime.InteropServices.In] string _name]
		{
			get
			{
				   string Result = default(string);
				Result = getSQLParameter(_name);
				return Result;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setSQLParameter(_name, value);
			}
		}
		#endregion
		
		/// <summary>
		/// Returns the FSQLDialectList field itself, so changes made through it affect the layer
		/// directly.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public Elrevia.Vcl.TStringList SQLDialectList
		{
			get
			{
				   Elrevia.Vcl.TStringList Result = default(Elrevia.Vcl.TStringList);
				Result = FSQLDialectList;
				return Result;
			}
		}
		
		/// <summary>
		/// Returns the FSQLCommands field itself rather than a copy.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public Elrevia.Vcl.TStringList SQLCommands
		{
			get
			{
				   Elrevia.Vcl.TStringList Result = default(Elrevia.Vcl.TStringList);
				Result = FSQLCommands;
				return Result;
			}
		}
		
		/// <summary>
		/// Computed on each read by getTableMaster.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public string TableMaster
		{
			get
			{
				   string Result = default(string);
				Result = getTableMaster();
				return Result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string Table
		{
			get
			{
				   string Result = default(string);
				Result = nameTable;
				return Result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string Dataset
		{
			get
			{
				   string Result = default(string);
				Result = nameDataset;
				return Result;
			}
		}
		
		/// <summary>
		/// The getter computes its value through getView, while the setter only stores
		/// viewOverride, so a value read back may differ from the one assigned.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public string View
		{
			get
			{
				   string Result = default(string);
				Result = getView();
				return Result;
			}
			set
			{
				viewOverride = value;
			}
		}
		
		/// <summary>
		/// Runs the base build, then creates the master and shape tables unless the layer is
		/// read-only.
		/// </summary>
		public override void Build([System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In] TGIS_ShapeType _type)
		{
			base.Build(_path, _extent, _type);
			if (!isReadOnly)
			{
				// One branch works through a separate instance bound to _path; the other works
				// through this layer's own connection.
				if (Elrevia.Delphi.Units.System.bdb(_path, "") != 0)
				{
					// The separate instance copies the SQL parameters and the OnSQLExecute
					// handler, so its statements use the same settings and reach the same handler.
					TGIS_LayerSqlPgdbAbstract target = ((System.Object) ClassType() as TGIS_LayerSqlPgdbAbstract.LayerFactory).CreateInstance() as TGIS_LayerSqlPgdbAbstract ;
					target.FSQLParameters.Assign(FSQLParameters);
					target.oGisDb.set_OnSQLExecute(oGisDb.get_OnSQLExecute());
					try
					{
						target.Path = _path;
						target.macroConnect();
						try
						{
							// Failures from macroMasterCreate and macroTableDrop are swallowed so
							// table creation still runs; a failure in macroTableCreate propagates
							// after the disconnect and free.
							try
							{
								target.macroMasterCreate();
							}
							catch (System.Exception ex)
							{
								System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
								Elrevia.Delphi.Units.System.baf = exObj;
								Elrevia.Delphi.Units.System.baf = null;
							}
							try
							{
								target.macroTableDrop();
							}
							catch (System.Exception ex)
							{
								System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
								Elrevia.Delphi.Units.System.baf = exObj;
								Elrevia.Delphi.Units.System.baf = null;
							}
							target.macroTableCreate(_extent, _type);
						}
						finally
						{
							target.macroDisconnect();
						}
					}
					finally
					{
						// The separate instance is freed even when connecting or creating fails.
						System.Object obj = target;
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
						target = obj as TGIS_LayerSqlPgdbAbstract;
					}
				}
				else
				{
					macroConnect();
					try
					{
						try
						{
							macroMasterCreate();
						}
						catch (System.Exception ex)
						{
							System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
							Elrevia.Delphi.Units.System.baf = exObj;
							Elrevia.Delphi.Units.System.baf = null;
						}
						macroTableCreate(_extent, _type);
					}
					finally
					{
						macroDisconnect();
					}
				}
			}
		}
		
		/// <summary>
		/// Replaces this layer's table with the shapes of _layer inside _extent and _scope,
		/// optionally clipped to _extent. When _type is Unknown, the source's DefaultShapeType is
		/// used, and only shapes of that type are written.
		/// </summary>
		public override void ImportLayer([System.Runtime.InteropServices.In] TGIS_LayerVector _layer, [System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In] TGIS_ShapeType _type, [System.Runtime.InteropServices.In] string _scope, [System.Runtime.InteropServices.In] bool _truncated)
		{
			if (!isReadOnly && _layer != null)
			{
				TGIS_Shape sourceShape;
				uint counter = 0;
				TGIS_ShapeType shapeType;
				int fieldNameLength;
				TGIS_Shape shp = default(TGIS_Shape);
				bool firstShape = default(bool);
				int lastUid = _layer.GetLastUid();
				bool abort = false;
				Extent = _layer.Extent;
				shapeType = _type;
				firstShape = true;
				if (shapeType == TGIS_ShapeType.Unknown)
				{
					shapeType = _layer.DefaultShapeType;
				}
				if (_layer.Viewer != null)
				{
					_layer.Viewer.BusyPrepare(_layer, Elrevia.Vcl.Units.SysUtils.Format(LorlaRel.NDK.Units.GisResource.GIS_RS_BUSY_SAVE, new System.Object[] {(System.Object)Name}));
				}
				// viewOverride is saved here so the finally block can restore the view that was
				// set before the import cleared it.
				System.String oldView = viewOverride;
				try
				{
					// The old table is dropped on its own connection, and errors are ignored so
					// that a missing table does not stop the import.
					try
					{
						macroConnect();
						macroTableDrop();
						macroDisconnect();
					}
					catch (System.Exception ex)
					{
						System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
						Elrevia.Delphi.Units.System.baf = exObj;
						Elrevia.Delphi.Units.System.baf = null;
					}
					View = "";
					// Build runs with a zero extent because the real extent is accumulated from
					// the imported shapes and written later by macroMasterUpdate.
					Build(Path, LorlaRel.NDK.Units.GisDefs.GisExtent(0, 0, 0, 0), shapeType);
					macroConnect();
					View = "";
					Fields.Clear();
					ImportStructure(_layer);
					// The field-name length limit comes from the getCmd(90) text; if that is not
					// an integer, 16 is used.
					try
					{
						fieldNameLength = Elrevia.Vcl.Units.SysUtils.StrToInt(getCmd(90));
					}
					catch (System.Exception ex)
					{
						System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
						Elrevia.Delphi.Units.System.baf = exObj;
						fieldNameLength = 16;
						Elrevia.Delphi.Units.System.baf = null;
					}
					PrepareExportFieldNames(fieldNameLength, false);
					macroTableAlter(this);
					macroUpdateStart();
					try
					{
						_layer.MoveFirst(_extent, _scope);
						while (!_layer.Eof())
						{
							sourceShape = _layer.Shape();
							try
							{
								// A clipped shape is a new object owned here, and the finally
								// block frees it; an unclipped shape is the source's own object
								// and is left alone.
								if (_truncated) 
									shp = sourceShape.GetIntersect(_extent);
								else shp = sourceShape;
								if (shp != null)
								{
									try
									{
										if (!shp.IsDeleted)
										{
											if (shp.ShapeType == shapeType || shapeType == TGIS_ShapeType.Unknown)
											{
												// The first written shape replaces the extent copied
												// from _layer, and later shapes widen it; for
												// example, extents (0,0,10,10) and (5,5,20,8) give
												// (0,0,20,10).
												if (firstShape)
												{
													Extent = shp.Extent;
													firstShape = false;
												}
												else Extent = LorlaRel.NDK.Units.GisDefs.GisMaxExtent(Extent, shp.Extent);
												macroShapeUpdate(shp, true);
											}
										}
									}
									finally
									{
										if (!System.Object.Equals(sourceShape, shp))
										{
											System.Object obj = shp;
											LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
											shp = obj as TGIS_Shape;
										}
									}
								}
								// Progress is reported on shapes 1, 101, 201 and so on; an abort
								// from the viewer leaves the loop, and the finally blocks still
								// run.
								counter++;
								if ((counter % 100== 1))
								{
									if (_layer.Viewer != null)
									{
										_layer.Viewer.BusyShake(_layer, sourceShape.Uid, lastUid, ref abort);
										if (abort)
										{
											Elrevia.Delphi.Units.System.baf = null;
											break;
										}
									}
								}
							}
							finally
							{
								_layer.MoveNext();
							}
						}
					}
					finally
					{
						// The master record and the end of the update run even after an abort or
						// exception, so the stored extent matches whatever was written.
						macroMasterUpdate(Extent, shapeType, "");
						macroUpdateEnd();
						isTouched = false;
					}
				}
				finally
				{
					View = oldView;
					try
					{
						macroDisconnect();
					}
					catch (System.Exception ex)
					{
						System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
						Elrevia.Delphi.Units.System.baf = exObj;
						Elrevia.Delphi.Units.System.baf = null;
					}
					if (_layer.Viewer != null)
					{
						_layer.Viewer.BusyRelease(_layer);
					}
				}
			}
		}
		
		private static void ExecuteTableCommand([System.Runtime.InteropServices.In] TGIS_LayerSqlPgdbAbstract layer, [System.Runtime.InteropServices.In] string name)
		{
			layer.oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(layer.getCmd(54), new System.Object[] {(System.Object)name, (System.Object)layer.nameTable}));
		}
		
		private static void RegisterColumn([System.Runtime.InteropServices.In] TGIS_LayerSqlPgdbAbstract layer, [System.Runtime.InteropServices.In] string name, [System.Runtime.InteropServices.In] TGIS_FieldType fieldType)
		{
			layer.oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(layer.getCmd(69), new System.Object[] {(System.Object)name, (System.Object)name, (System.Object)name, (System.Object)((System.Byte) 1), (System.Object)((System.Byte) 0), (System.Object)((System.Byte) 1), (System.Object)layer.nameTable}));
		}
		
		/// <summary>
		/// Opens the SQL query for a new scan and positions it on the first matching shape. Any
		/// exception leaves the layer at Eof instead of propagating.
		/// </summary>
		public override void MoveFirst([System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In] string _query, [System.Runtime.InteropServices.In] TGIS_Shape _shape, [System.Runtime.InteropServices.In] string _de9i, [System.Runtime.InteropServices.In] bool _skipDeleted)
		{
			{
				// The code pages are copied into working fields before the scan starts, so a scan
				// uses the values current at MoveFirst.
				iCodePage = CodePage;
				iOutCodePage = OutCodePage;
				iJoinCodePage = JoinCodePage;
				try
				{
					base.moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted);
					prepareCandidates();
					// The decoded token in the scope query is replaced by the getCmdGEOUID(1)
					// column. fullSearch is then set from TestSQLTokens on the result and later
					// disables the fast acceptance path in MoveNext.
					System.String query = LorlaRel.NDK.Units.GisDefs.ReplaceSQLToken(currScope.Query, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA="), getCmdGEOUID(1));
					fullSearch = LorlaRel.NDK.Units.GisDefs.TestSQLTokens(query, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAANAAoARwBJAFMAXwBTAEUATABFAEMAVABFAEQADQAKAEcASQBTAF8AQQBSAEUAQQANAAoARwBJAFMAXwBMAEUATgBHAFQASAA="));
					currShape = null;
					System.String joinKey;
					// The default join key getCmdGEOUID(1) is used when joining on the primary key
					// is disabled, when JoinPrimary is empty, or when it names one of the uid
					// columns; otherwise JoinPrimary is used.
					if (disableJoinPrimary || (Elrevia.Delphi.Units.System.bdb(JoinPrimary, "") == 0) || Elrevia.Vcl.Units.SysUtils.CompareText(JoinPrimary, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA=")) == 0 || Elrevia.Vcl.Units.SysUtils.CompareText(JoinPrimary, getCmdGEOUID(0)) == 0 || Elrevia.Vcl.Units.SysUtils.CompareText(JoinPrimary, getCmdGEOUID(1)) == 0)
					{
						joinKey = getCmdGEOUID(1);
					}
					else joinKey = JoinPrimary;
					double cellXMin;
					TGIS_Extent searchExtent, cells;
					double cellXMax;
					int cellYMin;
					int cellYMax;
					// The grid index is skipped when the scope is the whole world or when no grid
					// size is set; then the command is chosen by whether a query is present and
					// whether joins are disabled.
					if (LorlaRel.NDK.Units.GisDefs.GisIsWholeWorld(currScope.Extent) || idxGridSize <= 0)
					{
						if ((Elrevia.Delphi.Units.System.bdb(query, "") == 0) || fullSearch)
						{
							memGID = 0;
							if (disableJoin)
							{
								oGisDb.sqlQueryOpen(Elrevia.Vcl.Units.SysUtils.Format(getCmd(49), new System.Object[] {(System.Object)View}));
							}
							else
							{
								oGisDb.sqlQueryOpen(Elrevia.Vcl.Units.SysUtils.Format(getCmd(50), new System.Object[] {(System.Object)View, (System.Object)nameTableIndex, (System.Object)joinKey}));
							}
						}
						else
						{
							memGID = 0;
							oGisDb.sqlQueryOpen(Elrevia.Vcl.Units.SysUtils.Format(getCmd(51), new System.Object[] {(System.Object)View, (System.Object)nameTableIndex, (System.Object)query, (System.Object)joinKey}));
						}
					}
					else
					{
						// Cell indices use Floor, so negative offsets round down. With origin 0
						// and grid size 10, XMin 25 gives cell 2 and XMax -5 gives cell -1.
						// Convert.ToInt32 throws OverflowException for results outside the Int32
						// range, and the catch below turns that into Eof.
						searchExtent = LorlaRel.NDK.Units.GisDefs.GisCommonExtent(unprojectExtent(currScope.Extent), LorlaRel.NDK.Units.GisDefs.GisExtent(-1E+37, -1E+37, 1E+37, 1E+37));
						cellXMin = System.Math.Floor((searchExtent.XMin - (idxOriginX)) / (idxGridSize));
						cells.XMin = System.Convert.ToInt32(cellXMin);
						cellXMax = System.Math.Floor((searchExtent.XMax - (idxOriginX)) / (idxGridSize));
						cells.XMax = System.Convert.ToInt32(cellXMax);
						cellYMin = System.Convert.ToInt32(System.Math.Floor((searchExtent.YMin - (idxOriginY)) / (idxGridSize)));
						cells.YMin = cellYMin;
						cellYMax = System.Convert.ToInt32(System.Math.Floor((searchExtent.YMax - (idxOriginY)) / (idxGridSize)));
						cells.YMax = cellYMax;
						if ((Elrevia.Delphi.Units.System.bdb(query, "") == 0) || fullSearch)
						{
							memGID = 0;
							oGisDb.sqlQueryOpen(Elrevia.Vcl.Units.SysUtils.Format(getCmd(47), new System.Object[] {(System.Object)View, (System.Object)nameTableIndex, (System.Object)Elrevia.Delphi.Units.System.baj(cells.XMin), (System.Object)Elrevia.Delphi.Units.System.baj(cells.XMax), (System.Object)Elrevia.Delphi.Units.System.baj(cells.YMin), (System.Object)Elrevia.Delphi.Units.System.baj(cells.YMax)}));
						}
						else
						{
							memGID = 0;
							oGisDb.sqlQueryOpen(Elrevia.Vcl.Units.SysUtils.Format(getCmd(48), new System.Object[] {(System.Object)View, (System.Object)nameTableIndex, (System.Object)query, (System.Object)Elrevia.Delphi.Units.System.baj(cells.XMin), (System.Object)Elrevia.Delphi.Units.System.baj(cells.XMax), (System.Object)Elrevia.Delphi.Units.System.baj(cells.YMin), (System.Object)Elrevia.Delphi.Units.System.baj(cells.YMax), (System.Object)joinKey}));
						}
					}
					// isFirst makes the following MoveNext read the row the query opened on
					// instead of stepping past it.
					isEof = false;
					isFirst = true;
					MoveNext();
				}
				catch (System.Exception ex)
				{
					System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
					Elrevia.Delphi.Units.System.baf = exObj;
					isEof = true;
					Elrevia.Delphi.Units.System.baf = null;
				}
			}
		}
		
		/// <summary>
		/// Advances to the next shape that passes the scope filter. Rows come from the SQL cursor
		/// first; once it is exhausted, shapes come from nextCandidate until that returns null.
		/// </summary>
		public override void MoveNext()
		{
			try
			{
				while (!Eof())
				{
					currShape = null;
					// The cursor is not advanced on the first call after MoveFirst, so the first
					// row is not skipped.
					if (!oGisDb.sqlQueryEof()  && !isFirst)
					{
						oGisDb.sqlQueryMoveNext();
					}
					isFirst = false;
					if (!oGisDb.sqlQueryEof())
					{
						readShape();
						// A row for which readShape produces no shape is skipped, and the loop
						// moves to the next row.
						if (currShape == null)
						{
							continue;
						}
					}
					if (currShape == null)
					{
						currShape = nextCandidate();
						if (currShape == null)
						{
							isEof = true;
							Elrevia.Delphi.Units.System.baf = null;
							return;
						}
					}
					// removeCandidate is called for every shape taken here, whether it came from
					// the query or from the candidates.
					removeCandidate(currShape);
					// Deleted shapes are rejected when the scope skips them. Other shapes are
					// accepted without isInScope only when they are not editable, fullSearch is
					// off, no shape filter is set, and no viewer is painting or their SmartSize is
					// 0; all remaining shapes must pass isInScope.
					if (((!currScope.SkipDeleted || !currShape.IsDeleted) && ((!currShape.IsEditable && !fullSearch && currScope.Shape == null && (Viewer == null || !Viewer.InPaint || currShape.SmartSize == 0)) || isInScope(currShape))))
					{
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}
				}
			}
			catch (System.Exception ex)
			{
				System.Object exObj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex ;
				Elrevia.Delphi.Units.System.baf = exObj;
				isEof = true;
				Elrevia.Delphi.Units.System.baf = null;
			}
		}
		
		public override bool Eof()
		{
			   bool Result = default(bool);
			Result = isEof;
			return Result;
		}
		
		public override TGIS_Shape Shape()
		{
			   TGIS_Shape Result = default(TGIS_Shape);
			if (currShape != null)
			{
				Result = currShape;
			}
			else Result = base.Shape();
			return Result;
		}
		
		/// <summary>
		/// Looks for the uid in the base layer, then in the current shape, then further along the
		/// open scan. As a last step it reopens the scan with getCmd(89) built from _uid and _uid +
		/// 500, for example 1200 and 1700. That step leaves the cursor repositioned for any caller
		/// that was iterating.
		/// </summary>
		public override TGIS_Shape GetShape([System.Runtime.InteropServices.In] int _uid)
		{
			TGIS_Shape Result = default(TGIS_Shape);
			TGIS_Shape shp = base.GetShape(_uid);
			if (shp == null)
			{
				if (Shape() != null && (Shape().Uid == _uid))
				{
					shp = Shape();
				}
				else
				{
					while (!Eof())
					{
						MoveNext();
						if (Shape() != null && (Shape().Uid == _uid))
						{
							Result = Shape();
							return Result;
						}
					}
					disableJoinPrimary = true;
					try
					{
						// disableJoinPrimary is set only around this MoveFirst, so this scan uses
						// the default uid join key; the finally block clears it again even if
						// MoveFirst fails.
						MoveFirst(LorlaRel.NDK.Units.GisDefs.GisWholeWorld(), Elrevia.Vcl.Units.SysUtils.Format(getCmd(89), new System.Object[] {(System.Object)getCmdGEOUID(0), (System.Object)_uid, (System.Object)getCmdGEOUID(0), (System.Object)(_uid + 500)}));
					}
					finally
					{
						disableJoinPrimary = false;
					}
					if (Shape() != null && (Shape().Uid == _uid))
					{
						shp = Shape();
					}
				}
			}
			Result = shp;
			return Result;
		}
		
		/// <summary>
		/// Returns the larger of the stored uid and the in-memory one; for example, stored 120 and
		/// base 95 give 120.
		/// </summary>
		public override int GetLastUid()
		{
			   int Result = default(int);
			int storedUid = macroUidLast();
			Result = base.GetLastUid();
			if (storedUid > Result)
			{
				Result = storedUid;
			}
			return Result;
		}
		
		/// <summary>
		/// New uids come only from macroUidReserve, not from the base layer.
		/// </summary>
		public override int GetNewUid()
		{
			   int Result = default(int);
			Result = macroUidReserve();
			return Result;
		}
		
		/// <summary>
		/// Writes the touched items to the tables: deleted ones through macroShapeDelete, the
		/// others through macroShapeUpdate, and it widens the extent as it goes.
		/// </summary>
		public override void SaveData()
		{
			if (!isReadOnly)
			{
				iCodePage = CodePage;
				iOutCodePage = OutCodePage;
				iJoinCodePage = JoinCodePage;
				base.SaveData();
				TGIS_Shape shp;
				int end, index;
				uint savedCount = 0;
				bool firstShape;
				int itemCount = Items.Count;
				bool abort = false;
				bool completed;
				if (Viewer != null)
				{
					Viewer.BusyPrepare(this, Elrevia.Vcl.Units.SysUtils.Format(LorlaRel.NDK.Units.GisResource.GIS_RS_BUSY_SAVE, new System.Object[] {(System.Object)Name}));
				}
				try
				{
					macroConnect();
					macroTableAlter(this);
					firstShape = true;
					completed = false;
					macroUpdateStart();
					try
					{
						int start = 0;
						end = Items.Count - 1;
						index = start;
						if (end >= index)
						{
							end++;
							do
							{
								shp = Items[index] as TGIS_Shape;
								if (shp.IsTouched)
								{
									if (shp.IsTouched)
									{
										if (shp.IsDeleted)
										{
											macroShapeDelete(shp.Uid);
										}
										else
										{
											// On the first saved shape, a no-world or whole-world
											// extent is replaced by the shape's extent so it can
											// be widened from there.
											if (firstShape)
											{
												if (LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(Extent) || LorlaRel.NDK.Units.GisDefs.GisIsWholeWorld(Extent))
												{
													Extent = shp.Extent;
												}
												firstShape = false;
											}
											Extent = LorlaRel.NDK.Units.GisDefs.GisMaxExtent(Extent, shp.Extent);
											macroShapeUpdate(shp, false);
											savedCount++;
											// Progress is checked on saved shapes 1, 101, 201 and
											// so on; an abort only leaves the loop, and completed
											// still becomes true.
											if ((savedCount % 100== 1))
											{
												if (Viewer != null)
												{
													Viewer.BusyShake(this, index + 1, itemCount, ref abort);
													if (abort)
													{
														break;
													}
												}
											}
										}
									}
								}
								index++;
							}
							while(index != end);
						}
						completed = true;
					}
					finally
					{
						// Items are cleared only when the loop finished or was aborted.
						// macroMasterUpdate runs only if at least one non-deleted shape was
						// written. After an exception, Items are kept, and the update still ends.
						if (completed)
						{
							if (!firstShape)
							{
								macroMasterUpdate(Extent, DefaultShapeType, Table);
							}
							Items.Clear();
						}
						macroUpdateEnd();
						isTouched = false;
						currShape = null;
					}
				}
				finally
				{
					if (Viewer != null)
					{
						Viewer.BusyRelease(this);
					}
				}
			}
		}
		
		/// <summary>
		/// Closes the open query and both table handles, 0 and 1, after the base release.
		/// </summary>
		public override void Dormant()
		{
			base.Dormant();
			oGisDb.sqlQueryClose();
			oGisDb.sqlTableClose(0);
			oGisDb.sqlTableClose(1);
		}
		
		/// <summary>
		/// Class-info object whose static Instance is created once, when the class is first used.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public new class LayerFactory : TGIS_LayerVector.LayerVectorClassInfo
		{
			public static LayerFactory Instance;
			
			public LayerFactory () : base()
			{
				FInstanceTypeHandle = typeof(TGIS_LayerSqlPgdbAbstract).TypeHandle;
				FClassParent = TGIS_LayerVector.LayerVectorClassInfo.egs;
			}
			
			/// <summary>
			/// RunClassConstructor makes sure the layer type's static constructor has run once the
			/// factory exists.
			/// </summary>
			static LayerFactory()
			{
				Instance = new TGIS_LayerSqlPgdbAbstract.LayerFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlPgdbAbstract).TypeHandle);
			}
			
			public override System.Object CreateInstance()
			{
				  System.Object Result = default(System.Object);
				return Result;
			}
		}
		
		/// <summary>
		/// The add accessor stores a single handler and replaces any earlier one; remove clears it
		/// only when the same handler is passed.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public event Elrevia.Vcl.TNotifyEvent OnBeforeDialectChange
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				set_OnBeforeDialectChange(value);
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				if (get_OnBeforeDialectChange() == value)
				{
					set_OnBeforeDialectChange(null);
				}
			}
		}
		
		/// <summary>
		/// Synchronized accessors lock on the layer instance while they read or write the handler
		/// field.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public Elrevia.Vcl.TNotifyEvent get_OnBeforeDialectChange()
		{
			Elrevia.Vcl.TNotifyEvent Result = mst30Jega;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void set_OnBeforeDialectChange(Elrevia.Vcl.TNotifyEvent Value)
		{
			mst30Jega = Value;
		}
		
		/// <summary>
		/// Like OnBeforeDialectChange, this holds one handler; adding replaces it, and removing
		/// clears it only for a matching handler.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public event Elrevia.Vcl.TNotifyEvent OnAfterDialectChange
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				set_OnAfterDialectChange(value);
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				if (get_OnAfterDialectChange() == value)
				{
					set_OnAfterDialectChange(null);
				}
			}
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public Elrevia.Vcl.TNotifyEvent get_OnAfterDialectChange()
		{
			Elrevia.Vcl.TNotifyEvent Result = onAfterDialectChange;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void set_OnAfterDialectChange(Elrevia.Vcl.TNotifyEvent Value)
		{
			onAfterDialectChange = Value;
		}
	}
}
