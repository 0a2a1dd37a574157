/*
 * An abstract vector layer that reads and writes shapes stored in an SQL table with SDO geometry,
 * leaving every database step to abstract sql* and macro* methods that subclasses implement.
 * LoadSqlParameters must run before any connection: it merges parameters from the layer path into
 * FSQLParameters, expands password tokens, and derives the table, column, SRID, flag and
 * connection fields. Open, Build, ImportLayer and SaveData each connect with connectStr and then
 * call the macro methods in a set order. Reading goes through MoveFirst, which prepares a dynaset,
 * and MoveNext, which walks its rows and then the in-memory candidates through currentCandidate,
 * eofReached and positioned.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using Elrevia.Vcl;
	using System.Runtime.InteropServices;
	
	using System.Runtime.CompilerServices;
	
	using LorlaRel.NDK.Units;

	/// <summary>
	/// Base for SDO-backed SQL layers; it cannot be instantiated, so its ClassDescriptor creates no
	/// object and a concrete subclass must supply the connection, query and geometry-parsing
	/// methods.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlSdo")]
	public abstract class TGIS_LayerSqlSdoAbstract : TGIS_LayerVector
	{
		/// <summary>
		/// Set by LoadSqlParameters by formatting three SQL parameter values; it is passed to every
		/// sqlConnect and sqlDisconnect call.
		/// </summary>
		internal string connectStr;
		
		/// <summary>
		/// Schema parameter; when it is non-empty it also becomes FOwner.
		/// </summary>
		internal string schema;
		
		/// <summary>
		/// Always stored upper-cased by LoadSqlParameters, and it falls back to the layer Name when
		/// its parameter is empty.
		/// </summary>
		internal string tableName;
		
		internal string geomColumn;
		
		/// <summary>
		/// Column that MoveFirst filters and SaveData matches against shape uids; its default is
		/// taken from LoadSqlParameters, and the constructor sets it to empty until then.
		/// </summary>
		internal string indexCol;
		
		/// <summary>
		/// True once reading has run out of rows and candidates, or once preparing the dynaset has
		/// failed; Eof reports this value.
		/// </summary>
		internal bool eofReached;
		
		/// <summary>
		/// Set right after the dynaset is prepared so the first MoveNext reads the current row
		/// instead of stepping past it.
		/// </summary>
		internal bool positioned;
		
		/// <summary>
		/// When false, Open skips the spatial index lookup and hasSpatialIndex stays false.
		/// </summary>
		internal bool sdoFilterEnabled;
		
		/// <summary>
		/// When true, Open does not query the table extent and uses GisNoWorld instead.
		/// </summary>
		internal bool ignoreExtentFlag;
		
		internal bool hasSpatialIndex;
		
		/// <summary>
		/// Shape most recently produced by MoveNext; Shape returns it ahead of the base shape, and
		/// macroFetchRecord uses it to skip a query when the uid already matches.
		/// </summary>
		internal TGIS_Shape currentCandidate;
		
		internal int sridValue;
		
		internal int dimensionValue;
		
		/// <summary>
		/// Layer-local password list; Open merges it into the global list after connecting, and
		/// Dispose frees it.
		/// </summary>
		internal TGIS_PasswordList passwordList;
		
		internal bool readOnlyFlag;
		
		/// <summary>
		/// Feature list taken from parameters; ImportLayer clears it while it builds the table and
		/// restores it afterwards.
		/// </summary>
		internal string viewFeatureList;
		
		public TGIS_LayerSqlSdoAbstract() : base()
		{
			// Defaults that stay in force until LoadSqlParameters overwrites them from the
			// parameter list.
			sdoFilterEnabled = true;
			ignoreExtentFlag = false;
			indexCol = "";
			FUseOrderBy = false;
			FReadAttributes = false;
			passwordList = new TGIS_PasswordList();
			FSQLParameters = new TStringList();
		}
		
		/// <summary>
		/// Runs the unit's class constructor first so the unit-level state exists before any layer
		/// of this type is used.
		/// </summary>
		static TGIS_LayerSqlSdoAbstract()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlSdo).TypeHandle);
		}
		
		protected internal abstract double getVersion();
		
		/// <summary>
		/// Precondition: FSQLParameters may already hold values set through the indexer; those win
		/// over values read from Path.
		/// </summary>
		internal void LoadSqlParameters()
		{
			// initializeSDO runs before anything else so that subclass setup is done before the
			// parameters are read.
			this.initializeSDO();
			TStringList b;
			int c;
			int e;
			string f;
			if (!string.IsNullOrEmpty(Path))
			{
				b = new TStringList();
				try
				{
					GisDefs.ReadSQLParamsFromPath(Path, b, false);
					for (c = b.Count - 1, e = 0; e <= c; e++)
					{
						f = b.get_Names(e);
						// A key read from the path is copied only when FSQLParameters has no value
						// for it, so a value set in code is never overwritten by the file.
						if (string.IsNullOrEmpty(FSQLParameters.get_Values(f)))
						{
							FSQLParameters.set_Values(f, b.get_Values(f));
						}
					}
				}
				finally
				{
					b.Free();
				}
			}
			// Expands template tokens across the whole parameter text, resolving each one through
			// passwordCallBack.
			FSQLParameters.Text = GisDefs.TemplateProducer(FSQLParameters.Text, null, new TTemplateProducerCallBack(this.passwordCallBack), false);
			tableName = GisParams.ParamString(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("")), Name);
			string i;
			string n;
			i = tableName;
			if (!string.IsNullOrEmpty(i))
			{
				// The table name is upper-cased; an empty name stays empty instead of calling
				// ToUpper.
				n = i.ToUpper();
			}
			else
			{
				n = "";
			}
			tableName = n;
			geomColumn = GisParams.ParamString(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("RwBlAG8AbQBlAHQAcgB5AEMAbwBsAHUAbQBuAA==")), "");
			indexCol = GisParams.ParamString(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("SQBuAGQAZQB4AEMAbwBsAHUAbQBuAA==")), TextHelpers.DecodeBase64Unicode("UgBOACQA"));
			sdoFilterEnabled = GisParams.ParamBoolean(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("")), true);
			ignoreExtentFlag = GisParams.ParamBoolean(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("SQBnAG4AbwByAGUARQB4AHQAZQBuAHQA")), false);
			sridValue = GisParams.ParamInteger(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("UwBSAEkARAA=")), 0);
			dimensionValue = GisParams.ParamInteger(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("RABpAG0AZQBuAHMAaQBvAG4A")), 0);
			readOnlyFlag = GisParams.ParamBoolean(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("UgBlAGEAZABPAG4AbAB5AA==")), false);
			viewFeatureList = FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("RgBlAGEAdAB1AHIAZQBzAA=="));
			// IsReadOnly reads readOnlyFlag, which was just loaded, so the flag with value 2 is
			// cleared from FSubType only for read-only layers.
			if (IsReadOnly)
			{
				FSubType = (TGIS_LayerSubType)((byte)FSubType & ~2);
			}
			schema = GisParams.ParamString(FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("UwBDAEgARQBNAEEA")), "");
			// The connection string is a format of three parameter values, the first being the
			// same value that FOwner falls back to below.
			connectStr = Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBTAC8AJQBTAEAAJQBTAA=="), new object[]{FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("VQBTAEUAUgBfAE4AQQBNAEUA")), FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("UABBAFMAUwBXAE8AUgBEAA==")), FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("RABBAFQAQQBCAEEAUwBFAA=="))});
			if (!string.IsNullOrEmpty(schema))
			{
				FOwner = schema;
			}
			else
			{
				FOwner = FSQLParameters.get_Values(TextHelpers.DecodeBase64Unicode("VQBTAEUAUgBfAE4AQQBNAEUA"));
			}
		}
		
		protected internal string getSQLParameter(string _name)
		{
			string b;
			b = FSQLParameters.get_Values(_name);
			return b;
		}
		
		protected internal void setSQLParameter(string _name, string _value)
		{
			FSQLParameters.set_Values(_name, _value);
			return;
		}
		
		/// <summary>
		/// Resolves a template token to its value: the global password list is checked first by
		/// layer Name and token. On a miss, the FOnPassword handler is asked, or the token itself
		/// is used when no handler is set. The result is then cached globally, so later calls for
		/// the same pair never ask the handler again.
		/// </summary>
		protected internal string passwordCallBack(string _token)
		{
			string b;
			b = GisDefs.GisPasswordList().Get(Name, _token);
			if (string.IsNullOrEmpty(b))
			{
				if (FOnPassword != null)
				{
					b = FOnPassword(this, new TGIS_TemplateProducerEventArgs(_token));
				}
				else
				{
					b = _token;
				}
				GisDefs.GisPasswordList().Add(Name, _token, b);
			}
			return b;
		}
		
		protected internal abstract int lastUid();
		
		protected internal abstract int newUid();
		
		/// <summary>
		/// Positions on the record for _uid, possibly by issuing a new query, and reads one field
		/// from the dynaset; a missing row or any error reading the field yields Unassigned instead
		/// of an exception.
		/// </summary>
		[return: Variant]
		protected internal override object getFieldInternal(int _uid, string _field)
		{
			object result;
			macroFetchRecord(_uid);
			if (!(this.sqlDynasetEof(0)))
			{
				try
				{
					result = this.sqlGetDynasetFieldVal(_field);
				}
				catch (Exception)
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
		
		protected internal abstract TGIS_Shape parseSDOGeometry();
		
		protected internal abstract TGIS_Extent macroGetSDOExtent();
		
		protected internal abstract int macroGetSDOSRID();
		
		protected internal abstract int macroGetSDODIM();
		
		protected internal abstract bool macroGetSDOGeometry();
		
		protected internal abstract bool macroFindSpatialIndex();
		
		/// <summary>
		/// Re-queries only when currentCandidate is not already the wanted uid, using a filter
		/// built from IndexColumn and _uid over the whole world. It returns true when a query was
		/// issued.
		/// </summary>
		protected internal bool macroFetchRecord(int _uid)
		{
			bool result;
			bool b = true;
			if ((currentCandidate != null) && (currentCandidate.Uid == _uid))
			{
				b = false;
			}
			if (b)
			{
				this.MoveFirst(GisDefs.GisWholeWorld(), Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("QwAuACUAcwA9ACUAZAA="), new object[]{IndexColumn, _uid}));
			}
			result = b;
			return result;
		}
		
		protected internal abstract string getLastErrorMsg();
		
		/// <summary>
		/// Opens the layer in a fixed order: version check, parameters, connect, metadata,
		/// structure, then SRID, dimension, spatial index and extent. A version below 1.3 is
		/// rejected before any parameters are loaded.
		/// </summary>
		public override void Open()
		{
			// R-tree use is forced off here, and setUseRTree ignores later changes.
			FUseRTree = false;
			base.Open();
			FSubType |= (TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeExportable);
			if (this.getVersion() < 1.3)
			{
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEMAPPING, TextHelpers.DecodeBase64Unicode(""), 35);
			}
			LoadSqlParameters();
			try
			{
				// The working directory is switched to Path only for the connect call and is
				// restored even when connecting throws.
				string a = GisDefs.ChangeDir(Path);
				try
				{
					sqlConnect(connectStr);
				}
				finally
				{
					GisDefs.RestoreDir(a);
				}
				GisDefs.GisPasswordList().Merge(passwordList);
				macroGetSDOGeomMetadata();
				addStructure();
			}
			catch (Exception)
			{
				string c;
				string r;
				c = GisResource.GIS_RS_ERR_LAYERSQLERROR;
				r = TextHelpers.DecodeBase64Unicode("");
				object[] formatArgs = new object[]{tableName, getLastErrorMsg()};
				throw new EGIS_Exception(c, Elrevia.Vcl.Units.SysUtils.Format(r, formatArgs), 0);
			}
			dimensionValue = macroGetSDODIM();
			sridValue = macroGetSDOSRID();
			if (!sdoFilterEnabled)
			{
				hasSpatialIndex = false;
			}
			else
			{
				hasSpatialIndex = macroFindSpatialIndex();
			}
			// A failure while reading the extent does not fail Open; the extent falls back to
			// GisNoWorld.
			try
			{
				if (!ignoreExtentFlag)
				{
					Extent = macroGetSDOExtent();
				}
				else
				{
					Extent = GisDefs.GisNoWorld();
				}
			}
			catch (Exception)
			{
				Extent = GisDefs.GisNoWorld();
			}
			FFileInfo = TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATwByAGEAYwBsAGUAIABTAHAAYQB0AGkAYQBsACAAQwBvAHYAZQByAGEAZwBlAA==");
		}
		
		protected internal abstract void macroGetSDOGeomMetadata();
		
		protected internal abstract void addStructure();
		
		protected internal abstract bool isEmptyIndexColumn();
		
		/// <summary>
		/// Intentionally does nothing, so FUseRTree keeps the false value that Open sets.
		/// </summary>
		protected internal override void setUseRTree(bool _value)
		{
		}
		
		/// <summary>
		/// Frees the password list and parameter list once; Disposed_ guards against a second call
		/// freeing them again.
		/// </summary>
		public override void Dispose()
		{
			object o;
			if (!Disposed_)
			{
				{
					o = passwordList;
					GisDefs.FreeObject(ref o);
					passwordList = o as TGIS_PasswordList;
				}
				{
					o = FSQLParameters;
					GisDefs.FreeObject(ref o);
					FSQLParameters = o as TStringList;
				}
				base.Dispose();
				Disposed_ = true;
			}
		}
		
		protected internal abstract void macroCreateSpatialIndex(bool _create);
		
		protected internal bool FUseOrderBy;
		
		protected internal Elrevia.Vcl.TStringList FSQLParameters;
		
		protected internal bool FReadAttributes;
		
		protected internal string FOwner;
		
		protected internal bool fullSearch;
		
		protected internal abstract void sqlUnprepare();
		
		[return: Elrevia.Vcl.OleVariant]
		protected internal abstract object sqlGetDynasetFieldVal(string _name);
		
		protected internal abstract void sqlCloseDynaset();
		
		protected internal abstract bool sqlDynasetEof(int _insert = 0);
		
		protected internal abstract void sqlPrepareDynaset(string _query, TGIS_Extent _scopeExtent, TGIS_Shape _shape = null, string _de9i = "");
		
		protected internal abstract void sqlDynasetMoveNext(int _step = 1);
		
		protected internal abstract void getShapeAttributes(TGIS_Shape _currShp);
		
		protected internal abstract bool sqlConnect(string _connectStr);
		
		protected internal abstract void sqlDisconnect(string _connectStr);
		
		/// <summary>
		/// Starts a new scan: base state and the candidate list are reset, then the dynaset is
		/// prepared with the scope extent converted back to layer coordinates. MoveNext is then
		/// called at once so Shape holds the first match. Any error leaves the layer at Eof rather
		/// than throwing.
		/// </summary>
		public override void MoveFirst(TGIS_Extent _extent, string _query, TGIS_Shape _shape, string _de9i, bool _skipDeleted)
		{
			base.moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted);
			prepareCandidates();
			currentCandidate = null;
			try
			{
				sqlPrepareDynaset(_query, unprojectExtent(currScope.Extent), _shape, _de9i);
				eofReached = false;
				positioned = true;
				// Attributes are read along with each row only when isEmptyIndexColumn reports
				// true.
				FReadAttributes = isEmptyIndexColumn();
				MoveNext();
			}
			catch (Exception)
			{
				eofReached = true;
			}
		}
		
		/// <summary>
		/// Loops until it accepts a shape or runs out. Dynaset rows come first: each row is parsed,
		/// passed through getEdited, and can have its attributes read. When no row shape is
		/// available, nextCandidate supplies the remaining in-memory candidates. When both are
		/// exhausted, eofReached is set and the dynaset is closed by the finally block.
		/// </summary>
		public override void MoveNext()
		{
			try
			{
				while (!(this.Eof()))
				{
					currentCandidate = null;
					if (!(this.sqlDynasetEof(0)) && !(positioned))
					{
						// Skipped on the first call after MoveFirst, because positioned means the
						// dynaset already sits on its first row.
						sqlDynasetMoveNext(1);
					}
					positioned = false;
					if (!(this.sqlDynasetEof(0)))
					{
						if (this.macroGetSDOGeometry())
						{
							currentCandidate = getEdited(parseSDOGeometry());
							if ((currentCandidate != null) && FReadAttributes)
							{
								getShapeAttributes(currentCandidate);
							}
						}
					}
					if (currentCandidate == null)
					{
						currentCandidate = nextCandidate();
						if (currentCandidate == null)
						{
							if (!(this.sqlDynasetEof(0)))
							{
								continue;
							}
							else
							{
								eofReached = true;
								break;
							}
						}
					}
					// Removing the accepted shape from the candidate list keeps nextCandidate from
					// returning it a second time.
					removeCandidate(currentCandidate);
					if ((!(currScope.SkipDeleted) || !(currentCandidate.IsDeleted)))
					{
						// The extent test is applied only to editable shapes, full searches,
						// shape-filtered scopes, or smart-sized shapes while the viewer paints;
						// other rows are accepted as the query returned them.
						if ((currentCandidate.IsEditable || fullSearch || (currScope.Shape != null) || (Viewer != null && Viewer.InPaint && (currentCandidate.SmartSize != 0))) && ((!hasSpatialIndex && !isInScope(currentCandidate)) || !isInScope(currentCandidate)))
						{
							continue;
						}
						else
						{
							break;
						}
					}
					else
					{
						continue;
					}
				}
			}
			finally
			{
				if (eofReached)
				{
					this.sqlCloseDynaset();
				}
			}
		}
		
		protected internal abstract void macroFindShape(int _uid, TGIS_Extent _scopeExtent);
		
		/// <summary>
		/// Creates the table for a new layer. With a non-empty _path, a fresh instance of the
		/// runtime subclass is given a copy of the parameters and that path, and it builds the
		/// table. Otherwise this layer itself builds it. Nothing is done for a read-only layer.
		/// </summary>
		public override void Build(string _path, TGIS_Extent _extent, TGIS_ShapeType _type)
		{
			base.Build(_path, _extent, _type);
			if (!IsReadOnly)
			{
				if (!string.IsNullOrEmpty(_path))
				{
					TGIS_LayerSqlSdoAbstract b;
					// Activator needs a public parameterless constructor on the concrete subclass;
					// the temporary instance is always freed in the outer finally.
					b = Activator.CreateInstance(GetType()) as TGIS_LayerSqlSdoAbstract;
					try
					{
						b.FSQLParameters.Assign(FSQLParameters);
						b.Path = _path;
						b.LoadSqlParameters();
						b.sqlConnect(b.ConnectString);
						try
						{
							// Any error from dropping the table is ignored, and the build goes on
							// to create the table.
							try
							{
								b.macroDropTable();
							}
							catch (Exception)
							{
							}
							b.macroBuildTable(b.TableName, b, true, false, "");
							b.macroUpdateUSDOM(_extent);
						}
						finally
						{
							b.sqlDisconnect(b.ConnectString);
						}
					}
					finally
					{
						object o = b;
						GisDefs.FreeObject(ref o);
						b = o as TGIS_LayerSqlSdoAbstract;
					}
				}
				else
				{
					LoadSqlParameters();
					sqlConnect(connectStr);
					try
					{
						try
						{
							macroDropTable();
						}
						catch (Exception)
						{
						}
						macroBuildTable(TableName, this, true, false, "");
						macroUpdateUSDOM(_extent);
					}
					finally
					{
						sqlDisconnect(connectStr);
					}
				}
			}
		}
		
		protected internal abstract void macroInsertShape(TGIS_Shape _shp);
		
		protected internal abstract void macroUpdateUSDOM(TGIS_Extent _extent);
		
		/// <summary>
		/// Replaces the table with the shapes of _layer. It drops and rebuilds the table, copies
		/// the field structure, inserts each shape in scope whose type matches _type, or every
		/// shape when _type is unknown, and then updates the metadata and creates the spatial
		/// index. A read-only layer or a null _layer is ignored.
		/// </summary>
		public override void ImportLayer(TGIS_LayerVector _layer, TGIS_Extent _extent, TGIS_ShapeType _type, string _scope, bool _truncated)
		{
			if (!IsReadOnly && _layer != null)
			{
				LoadSqlParameters();
				TGIS_Shape b;
				uint c;
				TGIS_ShapeType e;
				bool f;
				TGIS_Shape i;
				int n;
				bool p;
				string r;
				string t;
				string w;
				object x;
				string y;
				y = tableName;
				if (!string.IsNullOrEmpty(y))
				{
					r = y.ToUpper();
				}
				else
				{
					r = "";
				}
				w = viewFeatureList;
				c = 0;
				n = _layer.GetLastUid();
				p = false;
				if (_layer.Viewer != null)
				{
					_layer.Viewer.BusyPrepare(_layer, Elrevia.Vcl.Units.SysUtils.Format(GisResource.GIS_RS_BUSY_SAVE, new object[]{Name}));
				}
				// The extent is first set to the source extent; the first inserted shape replaces
				// it, and each later shape widens it. If nothing is inserted, the source extent
				// remains.
				Extent = _layer.Extent;
				e = _type;
				f = true;
				try
				{
					sqlConnect(connectStr);
					try
					{
						macroDropTable();
					}
					catch (Exception)
					{
					}
					ViewFeatures = "";
					t = macroBuildTable(r, _layer, true, true, "");
					ViewFeatures = "";
					Fields.Clear();
					ImportStructure(_layer);
					// Runs after ImportStructure, so the field list it prepares is the imported
					// one.
					PrepareExportFieldNames(30, false);
					sqlPrepare(t);
					try
					{
						_layer.MoveFirst(_extent, _scope);
						while (!(_layer.Eof()))
						{
							b = _layer.Shape();
							try
							{
								if (_truncated)
								{
									// With _truncated, the shape is clipped to _extent, and a null
									// clip is skipped without being inserted.
									i = b.GetIntersect(_extent);
								}
								else
								{
									i = b;
								}
								if (i != null)
								{
									try
									{
										if (!(i.IsDeleted))
										{
											if ((i.ShapeType == e) || ((byte)e == (byte)TGIS_ShapeType.gisShapeTypeUnknown))
											{
												if (f)
												{
													Extent = i.Extent;
													f = false;
												}
												else
												{
													Extent = GisDefs.GisMaxExtent(Extent, i.Extent);
												}
												macroInsertShape(i);
											}
										}
									}
									finally
									{
										// A clipped shape is a separate object and is freed after
										// insertion; the source shape itself belongs to _layer and
										// is kept.
										if (!(object.Equals(b, i)))
										{
											x = i;
											GisDefs.FreeObject(ref x);
											i = x as TGIS_Shape;
										}
									}
								}
								c++;
								// Progress is reported on shapes 1, 101, 201 and so on; an abort
								// from BusyShake stops the loop, but the finally blocks still
								// update metadata and disconnect.
								if (((c % 100) == 1) && (_layer.Viewer != null))
								{
									_layer.Viewer.BusyShake(_layer, b.Uid, n, ref p);
									if (p)
									{
										break;
									}
								}
							}
							finally
							{
								// MoveNext runs in a finally, so the source cursor advances even
								// when inserting a shape throws.
								_layer.MoveNext();
							}
						}
					}
					finally
					{
						ViewFeatures = w;
						sqlUnprepare();
						macroUpdateUSDOM(Extent);
						macroCreateSpatialIndex(true);
					}
				}
				finally
				{
					sqlDisconnect(connectStr);
					if (_layer.Viewer != null)
					{
						_layer.Viewer.BusyRelease(_layer);
					}
				}
			}
		}
		
		/// <summary>
		/// Looks for a uid in several stages: the base lookup, then the current shape, then the
		/// rest of the current scan. If all miss, it re-queries in index order with a filter built
		/// from the index column, _uid and _uid + 500.
		/// </summary>
		public override TGIS_Shape GetShape(int _uid)
		{
			TGIS_Shape b;
			b = base.GetShape(_uid);
			if (b == null)
			{
				if ((Shape() != null) && (Shape().Uid == _uid))
				{
					b = Shape();
				}
				else
				{
					while (!(this.Eof()))
					{
						MoveNext();
						if ((Shape() != null) && (Shape().Uid == _uid))
						{
							b = Shape();
							return b;
						}
					}
					FUseOrderBy = true;
					try
					{
						TGIS_Extent c;
						// With no index column, the re-query keeps the current scope extent and
						// the result is returned without checking its uid.
						if (isEmptyIndexColumn())
						{
							c = unprojectExtent(currScope.Extent);
							if (Items.Count > 0)
							{
								Items.RemoveAt(0);
							}
						}
						else
						{
							c = GisDefs.GisWholeWorld();
						}
						this.MoveFirst(c, Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("KABDAC4AJQBzAD4APQAlAGQAKQAgAGEAbgBkACAAKABDAC4AJQBzADwAPQAlAGQAKQA="), new object[]{IndexColumn, _uid, IndexColumn, _uid + 500}));
					}
					finally
					{
						FUseOrderBy = false;
					}
					if (!isEmptyIndexColumn())
					{
						if ((Shape() != null) && (Shape().Uid == _uid))
						{
							b = Shape();
						}
					}
					else
					{
						b = Shape();
					}
				}
			}
			return b;
		}
		
		public override bool Eof()
		{
			bool b;
			b = eofReached;
			return b;
		}
		
		public override TGIS_Shape Shape()
		{
			TGIS_Shape b;
			if (currentCandidate != null)
			{
				b = currentCandidate;
			}
			else
			{
				b = base.Shape();
			}
			return b;
		}
		
		public override int GetLastUid()
		{
			int b;
			b = lastUid();
			return b;
		}
		
		/// <summary>
		/// Appends a record and returns its uid, or -1 for a read-only layer. The first try takes
		/// newUid; each retry uses the next uid after a random sleep of under 10 ms. Example:
		/// newUid gives 42, the append fails, and 43 succeeds, so 43 is returned. After 999
		/// failures the last exception is rethrown.
		/// </summary>
		public override int GetNewUid()
		{
			int b;
			int c;
			int f;
			f = -1;
			if (!IsReadOnly)
			{
				c = -1;
				b = 999;
				do
				{
					try
					{
						if (c < 0)
						{
							c = newUid();
						}
						else
						{
							c++;
						}
						if (b == 999)
						{
							// b is 999 only on the first attempt, so macroAppendTable runs once
							// per call, before any retry.
							macroAppendTable();
						}
						macroAppendRecord(c);
						b = 0;
					}
					catch (Exception)
					{
						b--;
						if (b <= 0)
						{
							throw;
						}
						else
						{
							Elrevia.Vcl.Units.SysUtils.Sleep((uint)Elrevia.Delphi.Units.System.Random(10));
							continue;
						}
					}
				}
				while (b > 0);
				f = c;
			}
			return f;
		}
		
		protected internal abstract void macroShapeDelete(int _uid);
		
		protected internal abstract void macroDropTable();
		
		/// <summary>
		/// Closes the open dynaset so that a dormant layer holds no query open.
		/// </summary>
		public override void Dormant()
		{
			base.Dormant();
			sqlCloseDynaset();
		}
		
		protected internal abstract string macroBuildTable(string _table_name, TGIS_LayerVector _layer, bool _build = true, bool _insert = true, string _filter = "");
		
		protected internal abstract void macroTableAlter(TGIS_LayerVector _layer);
		
		protected internal abstract void macrosqlTableOpenRead(int _uid);
		
		protected internal abstract void macroAppendRecord(int _uid);
		
		protected internal abstract void sqlPrepare(string _sql);
		
		/// <summary>
		/// Writes the edited Items back to the table, and only when an index column exists. Deleted
		/// shapes are removed by uid. For the rest, a read by uid decides the statement: no row
		/// gives an insert, and an existing row gives an update filtered by IndexColumn and the
		/// uid.
		/// </summary>
		public override void SaveData()
		{
			base.SaveData();
			if (!(isEmptyIndexColumn()))
			{
				TGIS_Shape b;
				bool c;
				int e;
				int f;
				uint i = 0;
				int n;
				bool p = false;
				string s;
				if (Viewer != null)
				{
					Viewer.BusyPrepare(this, "");
				}
				sqlConnect(connectStr);
				macroTableAlter(this);
				n = Items.Count;
				bool r = false;
				try
				{
					for (e = Items.Count - 1, f = 0; f <= e; f++)
					{
						b = Items[f] as TGIS_Shape;
						if (b.IsDeleted)
						{
							macroShapeDelete(b.Uid);
							continue;
						}
						macrosqlTableOpenRead(b.Uid);
						c = this.sqlDynasetEof(0);
						if (c)
						{
							s = macroBuildTable(TableName, this, false, c, "");
							sqlPrepare(s);
							macroInsertShape(b);
						}
						else
						{
							s = macroBuildTable(TableName, this, false, c, IndexColumn + TextHelpers.DecodeBase64Unicode("PQA=") + Convert.ToString(b.Uid));
							sqlPrepare(s);
							macroInsertShape(b);
						}
						i++;
						if (((i % 100) == 1) && Viewer != null)
						{
							Viewer.BusyShake(this, f + 1, n, ref p);
							if (p)
							{
								break;
							}
						}
					}
					// This is reached after a normal end or a user abort, so Items is cleared in
					// both cases, but it is kept when an exception escapes the loop.
					r = true;
					macroUpdateUSDOM(Extent);
				}
				finally
				{
					if (Viewer != null)
					{
						Viewer.BusyRelease(this);
					}
					if (r)
					{
						Items.Clear();
					}
				}
			}
		}
		
		public abstract bool ExecuteSQL(string _sql);
		
		protected internal abstract void initializeSDO();
		
		protected internal abstract void macroAppendTable();
		
		/// <summary>
		/// Indexed access to FSQLParameters by key; values set here take priority over values read
		/// from the path by LoadSqlParameters.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[IndexerName("SQLParameter")]
		public string this[string _name]
		{
			get
			{
				string result;
				result = getSQLParameter(_name);
				return result;
			}
			
			set
			{
				setSQLParameter(_name, value);
				return;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string ConnectString
		{
			get
			{
				string result;
				result = connectStr;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string SchemaName
		{
			get
			{
				string result;
				result = schema;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string TableName
		{
			get
			{
				string result;
				result = tableName;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string GeometryColumn
		{
			get
			{
				string result;
				result = geomColumn;
				return result;
			}
			
			set
			{
				geomColumn = value;
				return;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string IndexColumn
		{
			get
			{
				string result;
				result = indexCol;
				return result;
			}
			
			set
			{
				indexCol = value;
				return;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public bool IgnoreExtent
		{
			get
			{
				bool result;
				result = ignoreExtentFlag;
				return result;
			}
			
			set
			{
				ignoreExtentFlag = value;
				return;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public bool UseSDOFilter
		{
			get
			{
				bool result;
				result = sdoFilterEnabled;
				return result;
			}
			
			set
			{
				sdoFilterEnabled = value;
				return;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public bool IsSpatialIndex
		{
			get
			{
				bool result;
				result = hasSpatialIndex;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public int SRID
		{
			get
			{
				int result;
				result = sridValue;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public int Dimension
		{
			get
			{
				int result;
				result = dimensionValue;
				return result;
			}
		}
		
		/// <summary>
		/// Comes from a parameter loaded by LoadSqlParameters; it stays false until that method
		/// runs.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public bool IsReadOnly
		{
			get
			{
				bool result;
				result = readOnlyFlag;
				return result;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string ViewFeatures
		{
			get
			{
				string result;
				result = viewFeatureList;
				return result;
			}
			
			set
			{
				viewFeatureList = value;
				return;
			}
		}
		
		/// <summary>
		/// Class registration data for the layer; its parent entry is the vector-layer descriptor.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class ClassDescriptor : TGIS_LayerVector.LayerVectorClassInfo
		{
			public static TGIS_LayerSqlSdoAbstract.ClassDescriptor Instance;
			
			public ClassDescriptor() : base()
			{
				FInstanceTypeHandle = typeof(TGIS_LayerSqlSdoAbstract).TypeHandle;
				FClassParent = TGIS_LayerVector.LayerVectorClassInfo.egs;
			}
			
			/// <summary>
			/// Creates the shared Instance and then makes sure the outer layer class is
			/// initialized.
			/// </summary>
			static ClassDescriptor()
			{
				Instance = new TGIS_LayerSqlSdoAbstract.ClassDescriptor();
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlSdoAbstract).TypeHandle);
			}
			
			/// <summary>
			/// Returns null because an abstract class cannot be created; concrete subclasses are
			/// created through their own types.
			/// </summary>
			public override object CreateObject()
			{
				object result;
				result = null;
				return result;
			}
		}
	}
}
