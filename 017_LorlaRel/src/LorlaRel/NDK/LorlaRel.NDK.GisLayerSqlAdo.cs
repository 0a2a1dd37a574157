/*
 * Stores and reads layer data through ADO. One query recordset (FQuery) serves reads, and three
 * slots serve writes, each picked by an _id: table recordsets (FTables), or for PostgreSQL
 * parameter lists (FParams) that are turned into append or update SQL when posted. Each
 * sqlQueryOpen clears the cached Field objects for uid, shape type, extent and geometry, and the
 * read methods then look them up again on first use. Writes run open (append or write), then set
 * fields and geometry, then post. sqlTableClose, sqlQueryClose and sqlTableEof swap in fresh
 * closed recordsets, so State checks stay valid. Bound fields map a query field index to a Field
 * and are refetched by name when the current record changes.
 */
using cs = Elrevia.Delphi.cs;
using System;
using System.Runtime.InteropServices;
using LorlaRel.NDK.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK {
   [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlAdo")]
   public class TGIS_LayerSqlAdo : TGIS_LayerSqlAbstract {
      #region unit LorlaRel.NDK.GisLayerSqlAdo

      #region constructors

      /// <summary>
      /// Runs the class constructor of the GisLayerSqlAdo unit type before this class is first
      /// used, so that unit's static state is set up first.
      /// </summary>
      static TGIS_LayerSqlAdo(
      ) {
         System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
            typeof(LorlaRel.NDK.Units.GisLayerSqlAdo).TypeHandle);
      }

      public  TGIS_LayerSqlAdo(
      ) {
         // Three write slots, indexed by the _id argument of the table methods; sqlTablePost sends
         // id 0 to TableGeometry and any other id to TableFeatures.
         this.FTables = new Elrevia.Vcl._Recordset[3];
         this.FParams = new TStringList[3];

         this.FConnection = null;
         // FQuery starts as a closed recordset rather than null, so the State tests in
         // sqlQueryOpen and sqlQueryEof work before the first open.
         this.FQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);

         for (int i = 0; i < 3; i++) {
            this.FTables[i] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
         }

         for (int i = 0; i < 3; i++) {
            TStringList _local1 = new TStringList();
            this.FParams[i] = _local1;
         }

         // The starting buffer is a variant array with bounds 0 to 1024 and element code 17;
         // sqlQueryGetGeometry replaces it on every geometry read.
         this.FGeometryBufferSize = 1024;
         this.FGeometryBuffer = OleVariantHelper.op_Implicit(Variants.VarArrayCreate(new int[] {0, this.FGeometryBufferSize}, 17));
      }

      #endregion constructors

      /// <summary>
      /// Exports the shape to a variant array and appends each element as two hex digits, from
      /// index 0 up to the high bound. For example, elements 1 and 255 give "01FF". Any exception
      /// yields "" instead of propagating. The variant is cleared on both paths.
      /// sqlTableSetGeometry uses this for PostgreSQL.
      /// </summary>
      internal string geometryToHex([In] TGIS_Shape _shape) {
         int _local1;
         object _local3 = null;

         string _result = "";
         object _local4 = null;

         try {
            _shape.ExportToVAR(ref _local4);
            _local3 = _local4;

            // The loop below includes this bound, so an array with bounds 0..N produces N+1 digit
            // pairs.
            _local1 = Variants.VarArrayHighBound(OleVariantHelper.op_Implicit(_local3), 1);

            for (int _local2 = 0; _local2 <= _local1; _local2++) {
               _result = ""
                  + _result
                  + SysUtils.IntToHex(OleVariantHelper.get_Items(
                  _local3, new int[] { _local2 }), 2);
            }

            _local3 = OleVariantHelper.op_Implicit(Variants.Unassigned());
         } 
         catch (Exception excpt) {
            // Unwraps RuntimeWrappedException so that a thrown object which is not an Exception is
            // stored as itself in baf while the handler runs; baf is reset to null afterwards.
            object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
               ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

            Elrevia.Delphi.Units.System.baf = E;

            _result = "";
            _local3 = OleVariantHelper.op_Implicit(Variants.Unassigned());
            Elrevia.Delphi.Units.System.baf = null;
         }

         return _result;
      }

      /// <summary>
      /// Doubles every occurrence of the quote inside the text. With quote q, the text "aqb"
      /// becomes "aqqb". Null or empty text, or a null or empty quote, returns the text unchanged.
      /// </summary>
      private static string escapeQuote([In] string _text, [In] string _quote) {
         if (string.IsNullOrEmpty(_text) || string.IsNullOrEmpty(_quote)) {
            return _text;
         }

         return _text.Replace(_quote, _quote + _quote);
      }

      /// <summary>
      /// Only PostgreSQL wraps the value in the quote string from cs.akt and escapes embedded
      /// quotes; other providers get the bare value. A width of 0 or more first passes the value
      /// through bdn with 1 and the width. The default of -1 skips that step.
      /// </summary>
      internal  string quoteValue([In] string _value, [In] [DefaultParameterValue(-1)] int _width) {
         string _result;
         string _quote = cs.akt("JwA=");

         if (_width >= 0) {
            if (isPostgreSQL) {
               _result = _quote
                  + escapeQuote(Elrevia.Delphi.Units.System.bdn(_value, 1, _width), _quote)
                  + _quote;
            } else {
               _result = Elrevia.Delphi.Units.System.bdn(_value, 1, _width);
            }
         } else if (isPostgreSQL) {
            _result = _quote
               + escapeQuote(_value, _quote) + _quote;
         } else {
            _result = _value;
         }

         return _result;
      }

      protected internal override void sqlConnect(
      ) {
         // Disconnecting first means a second connect releases the earlier shared connection and
         // closes all recordsets before a new connection is taken.
         sqlDisconnect();

         // The connection string comes from this layer's indexer under the key from cs.akt; user
         // and password are passed empty and the options as 0.
         this.FConnection = LorlaRel.NDK.Units.GisSharedConnections.SharedConnections
            .OpenADO(this[cs.akt("QQBEAE8A")], "", "", 
            0);

         // options.ServerCursor selects CursorLocation 2; otherwise it is 3. The setting applies
         // to recordsets opened on this connection afterwards.
         if (options.ServerCursor) {
            this.FConnection.CursorLocation = 2;
         } else {
            this.FConnection.CursorLocation = 3;
         }
      }

      /// <summary>
      /// The query and all three table slots are closed before the connection goes back to
      /// SharedConnections. FConnection is then null until the next sqlConnect.
      /// </summary>
      protected internal override void sqlDisconnect(
      ) {
         sqlQueryClose();

         for (int _local1 = 0; _local1 != 3; _local1++) {
            sqlTableClose(_local1);
         }

         LorlaRel.NDK.Units.GisSharedConnections.SharedConnections.CloseADO(this.FConnection);

         this.FConnection = null;
      }

      protected internal override void sqlTransactStart(
      ) {
         // Needs an open connection from sqlConnect; FConnection is null after sqlDisconnect.
         this.FConnection.BeginTrans();
      }

      protected internal override void sqlTransactCommit(
      ) {
         this.FConnection.CommitTrans();
      }

      protected internal override void sqlExec([In] string _command) {
         object Jdo;

         // Runs the command only when bdb says it differs from the empty string; the out value
         // from Execute is ignored.
         if (Elrevia.Delphi.Units.System.bdb(_command, "") != 0) {
            this.FConnection.Execute(_command, out Jdo, 0);
         }
      }

      /// <summary>
      /// When the query is already open with the same command text, it is rewound rather than
      /// reopened. If rewinding throws, the query is closed and then reopened below. A different
      /// command closes the old query first.
      /// </summary>
      protected internal override void sqlQueryOpen([In] string _query) {
         string sqlcmd = _query;

         if (this.FQuery.State != 0) {
            if (Elrevia.Delphi.Units.System.bdb(FcurrQueryCmd, sqlcmd) == 0) {
               try {
                  // Convert.ToInt16 of the BOF variant is 0 for false, so MoveFirst is called only
                  // when the cursor is not already at the start.
                  if (Convert.ToInt16(this.FQuery.BOF) == 0) {
                     this.FQuery.MoveFirst();
                  }
               } catch(Exception excpt) {
                  object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                     ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

                  Elrevia.Delphi.Units.System.baf = E;

                  this.sqlQueryClose();
                  Elrevia.Delphi.Units.System.baf = null;
               }
            } 
            else {
               this.sqlQueryClose();
            }
         }

         // Reached with State 0 either on first use or after one of the closes above; opens on
         // FConnection with the option values 3, 1 and 0.
         if (this.FQuery.State == 0) {
            this.FQuery.Open(
               OleVariantHelper.op_Implicit(sqlcmd), 
               this.FConnection, 
               3, 
               1, 
               0);
         }

         this.FcurrQueryCmd = sqlcmd;

         // The cached Field objects belong to the recordset that was open before, so they are
         // cleared on every call, even when the recordset was only rewound. The getters below
         // fetch them again on demand.
         this.FFieldGEOUID = null;
         this.FFieldSHAPETYPE = null;
         this.FFieldXMIN = null;
         this.FFieldYMIN = null;
         this.FFieldGEOMETRY = null;
      }

      protected internal override void sqlQueryClose(
      ) {
         // The null test covers calls from Dispose paths. The recordset is always replaced
         // afterwards, so FQuery stays non-null and reports State 0.
         if (this.FQuery != null && this.FQuery.State != 0) {
            this.FQuery.Close();
         }

         this.FQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
      }

      protected internal override void sqlQueryMoveFirst(
      ) {
         this.FQuery.MoveFirst();
      }

      protected internal override void sqlQueryMoveNext(
      ) {
         this.FQuery.MoveNext();
      }

      protected internal override bool sqlQueryEof(
      ) {
         // A closed query counts as end of data, so read loops end without touching EOF on an
         // unopened recordset.
         bool _result = (this.FQuery.State == 0);

         if (!_result) {
            _result = (0 != Convert.ToInt16(this.FQuery.EOF));
         }

         return _result;
      }

      /// <summary>
      /// The geometry field is cached on first use. MySQL converts the whole Value; other providers
      /// read ActualSize bytes with GetChunk, and a size of 0 gives Null. When a buffer is present,
      /// it is wrapped in TGIS_Bytes and loaded into the reusable point, multipoint, arc or polygon
      /// object, which becomes currShape.
      /// </summary>
      protected internal override void sqlQueryGetGeometry([In] int _uid,[In] TGIS_ShapeType _shapetype) {
         if (this.FFieldGEOMETRY == null) {
            FFieldGEOMETRY = this.FQuery.Fields[OleVariantHelper.op_Implicit(this.getCmdGEOMETRY())];
         }

         if (this.isMySql) {
            FGeometryBuffer = OleVariantHelper.op_Implicit(GisDefs.ConvertVar(this.FFieldGEOMETRY.Value));
         } else {
            int _local1;

            _local1 = this.FFieldGEOMETRY.ActualSize;

            if (_local1 > 0) {
               FGeometryBuffer = this.FFieldGEOMETRY.GetChunk(_local1);
            } else {
               FGeometryBuffer = OleVariantHelper.op_Implicit(Variants.Null());
            }
         }

         // VarIsNull returns a variant boolean; converting it to 0 means the buffer holds data.
         if (0 == Convert.ToInt16(Variants.VarIsNull(OleVariantHelper.op_Implicit(FGeometryBuffer)))) {
            // The wrapper built from this array is created with offset 0.
            byte[] _local1 = FGeometryBuffer as byte[];
            TGIS_Bytes _local2 = new TGIS_Bytes(_local1, 0);

            try {
               // An existing currShape is kept untouched, so the caller must set currShape to null
               // before this call to load a new record's geometry.
               if (this.currShape == null) {
                  switch (_shapetype) {
                     case TGIS_ShapeType.gisShapeTypePoint: {
                        this.currPoint.Recreate(null, _local2, true, _uid, this);
                        this.currShape = this.currPoint;

                        break;
                     }
                     case TGIS_ShapeType.gisShapeTypeMultiPoint: {
                        this.currMultipoint.Recreate(null, _local2, true, _uid, this);

                        this.currShape = this.currMultipoint;

                        break;
                     }
                     case TGIS_ShapeType.gisShapeTypeArc: {
                        this.currArc.Recreate(null, _local2, true, _uid, this);

                        this.currShape = this.currArc;

                        break;
                     }
                     case TGIS_ShapeType.gisShapeTypePolygon: {
                        this.currPolygon.Recreate(null, _local2, true, _uid,
                           this);

                        this.currShape = this.currPolygon;

                        break;
                     }
                     // Shape types other than these four leave currShape null.
                     default: {
                        this.currShape = null;
                        break;
                     }
                  }
               }
            } 
            finally {
               // Runs even if Recreate throws: the wrapper is reset and then freed on every path.
               _local2.Reset();

               object ReferenceL1=(object)_local2;
               GisDefs.FreeObject(ref ReferenceL1);
               _local2 = ReferenceL1 as TGIS_Bytes;
            }
         }
      }

      [return: Variant]
      protected internal override object sqlQueryGetField([In] string _name) {
         object _result;

         try {
            _result = GisDefs.ConvertADOFieldCP(
               this.FQuery.Fields[OleVariantHelper.op_Implicit(_name)], this.iCodePage, this.iOutCodePage);
         } catch(Exception excpt) {
            object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
               ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

            Elrevia.Delphi.Units.System.baf = E;
            _result = Variants.Unassigned();
            Elrevia.Delphi.Units.System.baf = null;
         }

         return _result;
      }

      [return: Variant]
      protected internal override object sqlQueryGetFieldById([In] int _id) {
         object _result;

         try {
            _result = GisDefs.ConvertADOFieldCP(
               this.FQuery.Fields[OleVariantHelper.op_Implicit(_id)], this.iCodePage, this.iOutCodePage);
         } 
         catch(Exception excpt) {
            object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
               ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

            Elrevia.Delphi.Units.System.baf = E;
            _result = Variants.Unassigned();
            Elrevia.Delphi.Units.System.baf = null;
         }

         return _result;
      }

      /// <summary>
      /// Works out once per layer, while fixGEOUID is below 0, which of the two uid column names
      /// the query has. Variant 0 is searched case-insensitively; if it is absent, Abort raises
      /// into the handler, which switches to variant 1. fixGEOUID is not reset by sqlQueryOpen, so
      /// the choice holds across later queries.
      /// </summary>
      protected internal override string sqlQueryNameGEOUID() {
         int _local1, _local2;
         string _local3;
         Field _local4 = null;

         if (this.fixGEOUID < 0) {
            string _local5;
            string _local6;

            try {
               _local6 = getCmdGEOUID(0);

               _local2 = this.FQuery.Fields.Count;

               for (_local1 = 0; _local1 < _local2; _local1++) {
                  _local5 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)].Name;

                  if (SysUtils.CompareText(_local5, _local6) == 0) {
                     _local4 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)];
                     break;
                  }
               }

               if (_local4 == null) {
                  // Abort raises an exception on purpose, moving control into the handler below.
                  SysUtils.Abort();
               }

               this.fixGEOUID = 0;

               _local3 = _local6;
            } catch (Exception excpt) {
               object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                  ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

               Elrevia.Delphi.Units.System.baf = E;
               _local6 = getCmdGEOUID(1);

               // This lookup is not guarded, so if the variant 1 name is also missing, the
               // exception leaves the handler and the method.
               _local4 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_local6)];
               this.fixGEOUID = 1;

               _local3 = _local6;

               Elrevia.Delphi.Units.System.baf = null;
            }
         }

         // Whatever the branches above set, the result is rebuilt from fixGEOUID alone.
         _local3 = getCmdGEOUID(this.fixGEOUID);

         return _local3;
      }

      [return: Variant]
      protected internal override object sqlQueryGetGEOUID() {
         object _result;

         try {
            if (this.FFieldGEOUID == null) {
               FFieldGEOUID = this.FQuery.Fields[OleVariantHelper.op_Implicit(sqlQueryNameGEOUID())];
            }

            _result = GisDefs.ConvertADOFieldCP(this.FFieldGEOUID, this.iCodePage, this.iOutCodePage);
         } catch(Exception excpt) {
            object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
               ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

            Elrevia.Delphi.Units.System.baf = E;

            _result = VariantHelper.op_Implicit(-1);
            Elrevia.Delphi.Units.System.baf = null;
         }

         return _result;
      }

      [return: Variant]
      protected internal override object sqlQueryGetSHAPETYPE() {
         if (this.FFieldSHAPETYPE == null) {
            FFieldSHAPETYPE = this.FQuery.Fields[OleVariantHelper.op_Implicit(this.getCmdSHAPETYPE())];
         }

         object _result = GisDefs.ConvertVar(this.FFieldSHAPETYPE.Value);

         return _result;
      }

      [return: Variant]
      protected internal override object sqlQueryGetXMIN() {
         if (this.FFieldXMIN == null) {
            FFieldXMIN = this.FQuery.Fields[OleVariantHelper.op_Implicit(this.getCmdXMIN())];
         }

         object _result =
            GisDefs.ConvertVar(this.FFieldXMIN.Value);

         return _result;
      }

      [return: Variant]
      protected internal override object sqlQueryGetYMIN() {
         if (this.FFieldYMIN == null) {
            FFieldYMIN = this.FQuery.Fields[OleVariantHelper.op_Implicit(this.getCmdYMIN())];
         }

         object _result =
            GisDefs.ConvertVar(this.FFieldYMIN.Value);

         return _result;
      }

      /// <summary>
      /// Adds one layer field for each query column whose ADO type code appears in the switch
      /// below. Columns with other codes add nothing.
      /// </summary>
      protected internal override void sqlQueryStructure([In] string _uidname) {
         int _local1, _local2;
         TGIS_FieldInfo _local5;
         string _local6;
         uint _local7;

         _local2 = this.FQuery.Fields.Count;

         for (_local1 = 0; _local1 < _local2; _local1++) {
            _local6 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)].Name;

            _local7 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)].Type_;
            // Mapping: 11 gives boolean; 2 and 18 give number width 5; 3 and 19 give width 10; 20
            // and 21 give width 20; 16 and 17 give width 3; 129, 130, 200 and 202 give string with
            // the column's DefinedSize; 201 and 203 give string width 1999; 7 and 133 to 135 give
            // date; 4, 5 and 131 give float.
            switch (_local7) {
               case 11U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeBoolean, 0, 0, true, 0);
                  break;
               case 2U:
               case 18U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0);
                  break;
               case 3U:
               case 19U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeNumber, 10, 0, true, 0);
                  break;
               case 20U:
               case 21U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeNumber, 20, 0, true, 0);
                  break;
               case 129U:
               case 130U:
               case 200U:
               case 202U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeString,
                     this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)].DefinedSize, 0, true, 0);
                  break;
               case 7U:
               case 133U:
               case 134U:
               case 135U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeDate, 0, 0, true, 0);
                  break;
               case 16U:
               case 17U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeNumber, 3, 0, true, 0);
                  break;
               case 4U:
               case 5U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeFloat, 0, 0, true, 0);
                  break;
               case 131U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeFloat, 0, 0, true, 0);
                  break;
               case 201U:
               case 203U:
                  AddFieldInternal(_local6, TGIS_FieldType.gisFieldTypeString, 1999, 0, true, 0);
                  break;
            }

            // Marks the most recently added layer field, not a field found by name, as
            // file-format, read-only and hidden when this column's name matches _uidname
            // case-insensitively.
            if ((SysUtils.CompareText(_local6, _uidname) == 0)
               && (this.Fields.Count > 0)) {
               _local5 = this.FieldInfo(this.Fields.Count - 1);

               _local5.FileFormat = true;
               _local5.ReadOnly = true;
               _local5.Hidden = true;
            }
         }
      }

      /// <summary>
      /// Sets FsqlAppend so that sqlTablePost builds an append rather than an update. PostgreSQL
      /// only fills the slot's parameter list. Other providers open the slot with a uid filter of
      /// -1 if it is closed, or requery it when options.Requery is set, then start a new record
      /// with AddNew.
      /// </summary>
      protected internal override void sqlTableAppend([In] int _id,[In] string _table) {
         this.FsqlAppend = true;

         if (this.isPostgreSQL) {
            prepareParamsCommand(_table, this.FParams[_id]);
         } else {
            if (this.FTables[_id].State == 0) {
               uint _local1;

               if (this.isMySql) {
                  // MySQL opens with option value 3, other providers with 2; the next two open
                  // values are 3 and 0 in both cases.
                  _local1 = 3;
               } else {
                  _local1 = 2;
               }

               this.FTables[_id].Open(
                  OleVariantHelper.op_Implicit(this.prepareSelectCommand(_table, this.prepareFilterUid(-1))),
                  this.FConnection, _local1, 3, 0);
            } else if (options.Requery) {
               this.FTables[_id].Requery(-1);
            }

            this.FTables[_id].AddNew(GisUtils.EmptyParam, GisUtils.EmptyParam);
         }
      }

      protected internal override void sqlTableOpenRead([In] int _id,[In] string _table,[In] string _filter) {
         // Does not close the slot first, so the slot must already be closed, as sqlTableClose and
         // a true sqlTableEof leave it.
         this.FTables[_id].Open(OleVariantHelper.op_Implicit(this.prepareSelectCommand(_table, 
            _filter)), this.FConnection, 3, 1, 0);
      }

      /// <summary>
      /// Clears FsqlAppend so that the next post updates. PostgreSQL only prepares parameters.
      /// Other providers always close the slot and reopen it filtered to the single uid _uidVal.
      /// </summary>
      protected internal override void sqlTableOpenWrite([In] int _id,[In] string _table,[In] string _uidCol,[In] int _uidVal) {
         uint _local1;

         this.FsqlAppend = false;

         if (this.isPostgreSQL) {
            prepareParamsCommand(_table, this.FParams[_id]);
         } else {
            sqlTableClose(_id);

            if (this.isMySql) {
               _local1 = 3;
            } else {
               _local1 = 2;
            }

            this.FTables[_id].Open(
               OleVariantHelper.op_Implicit(this.prepareSelectCommand(_table, this.prepareFilterUid(_uidVal))), 
               this.FConnection, _local1, 3, 0);
         }
      }

      /// <summary>
      /// PostgreSQL builds and runs SQL from the slot's parameters, choosing append or update by
      /// FsqlAppend from the last append or write open. Id 0 targets TableGeometry and any other id
      /// targets TableFeatures. Other providers commit the recordset's pending row with Update.
      /// </summary>
      protected internal override void sqlTablePost([In] int _id) {
         if (this.isPostgreSQL) {
            if (this.FsqlAppend) {
               if (_id == 0) {
                  sqlExec(prepareAppendCommandEx(this.TableGeometry, this.FParams[_id]));
               } else {
                  sqlExec(prepareAppendCommandEx(this.TableFeatures, this.FParams[_id]));
               }
            } else {
               if (_id == 0) {
                  sqlExec(prepareUpdateCommandEx(this.TableGeometry, this.FParams[_id]));
               } else {
                  sqlExec(prepareUpdateCommandEx(this.TableFeatures, this.FParams[_id]));
               }
            }
         } else {
            this.FTables[_id].Update(GisUtils.EmptyParam,
               GisUtils.EmptyParam);
         }
      }

      protected internal override void sqlTableClose([In] int _id) {
         if (this.FTables[_id] != null && this.FTables[_id].State != 0) {
            // CancelUpdate runs only while the cursor is on a record, that is neither BOF nor EOF.
            if (Convert.ToInt16(this.FTables[_id].BOF) == 0 && Convert.ToInt16(this.FTables[_id].EOF) == 0) {
               this.FTables[_id].CancelUpdate();
            }

            this.FTables[_id].Close();
         }

         // Always replaced with a fresh closed recordset, so later State checks and Open calls on
         // this slot start clean.
         this.FTables[_id] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
      }

      [return: Variant]
      protected internal override object sqlTableGetField([In] int _id,[In] string _name) {
         object _result;

         Field _local1;

         _local1 = this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)];

         if (_local1.Type_ == 131U) {
            if (_local1.NumericScale == 0) {
               try {
                  _result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(_local1.Value)));
               } 
               catch(Exception excpt) {
                  object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                     ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

                  Elrevia.Delphi.Units.System.baf = E;

                  _result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(_local1.Value)));
                  Elrevia.Delphi.Units.System.baf = null;
               }
            } else {
               _result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(_local1.Value)));
            }
         } else if (_local1.Type_ == 3U) {
            _result = GisDefs.ConvertVar(_local1.Value);
         } else {
            _result = GisDefs.ConvertVar(_local1.Value);
         }

         return _result;
      }

      /// <summary>
      /// PostgreSQL stores the geometry as text: the hex from geometryToHex is formatted into the
      /// getCmdGEOMETRY_DECODE template under the field name. Other providers copy the parts bytes
      /// and then the points bytes into one byte array and append it as a chunk. For example,
      /// PartsSize 8 and PointsSize 32 place parts at bytes 0 to 7 and points at 8 to 39.
      /// </summary>
      protected internal override void sqlTableSetGeometry([In] int _id,[In] string _name,[In] TGIS_Shape _shp) {
         object _local1;
         int _local2;
         byte[] _local3;

         _local1 = OleVariantHelper.op_Implicit(
            Variants.VarArrayCreate(new int[] {0, _shp.GeometrySize}, 17));

         if (!this.isPostgreSQL) {
            _local1 = OleVariantHelper.op_Implicit(
               Variants.VarArrayCreate(new int[] {0, _shp.GeometrySize}, 17));
         }

         if (this.isPostgreSQL) {
            FParams[_id].set_Values(_name, 
               SysUtils.Format(getCmdGEOMETRY_DECODE(), new object[] {geometryToHex(_shp)}));
         } else {
            _local3 = _local1 as byte[];

            if (_shp.Parts != null) {
               _local2 = _shp.PartsSize;

               Buffer.BlockCopy((_shp.Parts), 0, (_local3), 0, _local2);
               Buffer.BlockCopy((_shp.Points), 0, _local3, _local2, 
                  _shp.PointsSize);
            } else {
               // Shapes without parts contribute only their points, starting at offset 0.
               Buffer.BlockCopy((_shp.Points), 0, _local3, 0, 
                  _shp.PointsSize);
            }
         }

         if (!this.isPostgreSQL) {
            this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].AppendChunk(_local1);
         }

         // Clears the local variant on every path that returns normally.
         _local1 = OleVariantHelper.op_Implicit(Variants.Unassigned());
      }

      /// <summary>
      /// Writes one value into the slot. PostgreSQL fills the parameter list as text; other
      /// providers set the recordset field. The width used for string truncation comes from
      /// DefinedSize for recordsets. For PostgreSQL it is NewWidth of the layer field only when _id
      /// is 1 and the field exists; otherwise it is -1, meaning no truncation.
      /// </summary>
      protected internal override void sqlTableSetField(
         [In] int _id,
         [In] string _name,
         [In] [Variant] object _val)
      {
         int _local2;
         int _local3;

         if (this.isPostgreSQL) {
            _local2 = -1;

            if (_id == 1) {
               _local3 = this.FindField(_name);

               if (_local3 >= 0) {
                  _local2 = this.FieldInfo(_local3).NewWidth;
               }
            }
         } else {
            _local2 = this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].DefinedSize;
         }

         _local3 = Variants.VarType(_val);

         // Variant type codes below 2 are written as an empty value: the cs.akt string for
         // PostgreSQL, or Null for recordsets. If that fails, the handler writes quoteValue of ""
         // instead.
         if (_local3 < 2) {
            try {
               if (this.isPostgreSQL) {
                  this.FParams[_id].set_Values(_name, cs.akt(""));
               } else {
                  this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                     GisDefs.ConvertVar(Variants.Null());
               }
            } catch(Exception excpt) {
               object E = excpt is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                  ((System.Runtime.CompilerServices.RuntimeWrappedException)excpt).WrappedException : excpt;

               Elrevia.Delphi.Units.System.baf = E;

               if (this.isPostgreSQL) {
                  this.FParams[_id].set_Values(_name, quoteValue("",-1));
               } else {
                  this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                     GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteValue("", -1)));
               }

               Elrevia.Delphi.Units.System.baf = null;
            }

            return;
         }

         // Codes 4 to 6 are written as numbers: dot-formatted text for PostgreSQL, or
         // adjustFloat's value for recordsets. Code 8 is quoted and truncated to the width.
         switch (_local3) {
            case 4:
            case 5:
            case 6: {
               if (this.isPostgreSQL) {
                  this.FParams[_id].set_Values(_name, GisDefs.DotFloatToStr(VariantHelper.op_Implicit(_val)));
               } else {
                  this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                     GisDefs.ConvertVar(VariantHelper.op_Implicit(adjustFloat(this, VariantHelper.op_Implicit(_val))));
               }
               break;
            }
            case 8: {
               if (this.isPostgreSQL) {
                  this.FParams[_id].set_Values(_name,
                     quoteValue(VariantHelper.op_Implicit(_val), _local2));
               } else {
                  this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                     GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteValue(VariantHelper.op_Implicit(_val), _local2)));
               }
               break;
            }
            case 11: {
               // A target known to be boolean (a layer field of boolean type for PostgreSQL,
               // column type 11 otherwise) gets the boolean itself. Any other target gets one of
               // two cs.akt strings, chosen by the value's truth.
               if (this.isPostgreSQL
                  ? (this.FindField(_name) >= 0)
                     && (this.FieldInfo(this.FindField(_name)).FieldType == TGIS_FieldType.gisFieldTypeBoolean)
                  : this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Type_ == 11U) {
                  if (this.isPostgreSQL) {
                     this.FParams[_id].set_Values(_name,
                        quoteValue(SysUtils.BoolToStr(VariantHelper.op_Implicit(_val), true), -1));
                  } else {
                     this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                        GisDefs.ConvertVar(_val);
                  }
               } else {
                  if (VariantHelper.op_Implicit(_val)) {
                     if (this.isPostgreSQL) {
                        this.FParams[_id].set_Values(_name, quoteValue(cs.akt("WQA="), -1));
                     } else {
                        this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                           GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteValue(cs.akt("WQA="), -1)));
                     }
                  } else {
                     if (this.isPostgreSQL) {
                        this.FParams[_id].set_Values(_name, quoteValue(cs.akt("TgA="), -1));
                     } else {
                        this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                           GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteValue(cs.akt("TgA="), -1)));
                     }
                  }
               }

               break;
            }
            default: {
               if (this.isPostgreSQL) {
                  // In the default case only string values are quoted for PostgreSQL; other values
                  // go in as VarToStr text without quotes.
                  if (_val is string) {
                     this.FParams[_id].set_Values(_name,
                        quoteValue(Variants.VarToStr(_val), _local2));
                  } else {
                     this.FParams[_id].set_Values(_name, Variants.VarToStr(_val));
                  }
               } else {
                  this.FTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
                     GisDefs.ConvertVar(_val);
               }

               break;
            }
         }
      }

      protected internal override bool sqlTableEof([In] int _id) {
         // A closed slot counts as at end. Reaching EOF also closes the slot, so a read loop
         // leaves it ready for the next sqlTableOpenRead.
         bool _result = (this.FTables[_id].State == 0);

         if (!_result) {
            _result = (0 != Convert.ToInt16(this.FTables[_id].EOF));

            if (_result) {
               sqlTableClose(_id);
            }
         }

         return _result;
      }

      /// <summary>
      /// Finds the query column index of _field case-insensitively and records its Field and Name
      /// at that index in FBindedFields. A name that is not found returns -1 and stores nothing.
      /// </summary>
      protected internal override int bindFieldInternal([In] string _field) {
         int _local1, _local2;
         int _result = -1;
         Field _local3;

         _local2 = this.FQuery.Fields.Count;

         for (_local1 = 0; _local1 < _local2; _local1++) {
            if (SysUtils.CompareText(this.FQuery.Fields[OleVariantHelper.op_Implicit(_local1)].Name, _field)
               == 0) {
               _result = _local1;
               break;
            }
         }

         if (_result >= 0) {
            _local3 = this.FQuery.Fields[OleVariantHelper.op_Implicit(_field)];
         } else {
            _local3 = null;
         }

         if (_local3 != null) {
            // The array is resized to index+1 whenever its length is below index+2. Example:
            // length 0 and index 2 gives size 3; length 3 and index 1 needs no resize.
            if ((this.FBindedFields == null ? 0 : this.FBindedFields.Length) - 1 < _result + 1) {
               Array.Resize(ref this.FBindedFields, _result + 1);
            }

            this.FBindedFields[_result].FieldObj = _local3;
            this.FBindedFields[_result].Name = _local3.Name;
         }

         return _result;
      }

      [return: Variant]
      protected internal override object getBindedFieldInternal([In] object _shape, [In] int _field) {
         TGIS_Shape _local1;

         object _result = Variants.Unassigned();

         _local1 = (_shape as TGIS_Shape);

         if (_local1 != null) {
            if (_local1.IsEditable && this.macroFetchRecord(_local1.Uid)) {
               rebindFields(this);
            }

            if ((this.currShape == null) || (!(this.currShape.Uid == _local1.Uid))) {
               this.currShape = this.GetShape(_local1.Uid);

               rebindFields(this);
            }

            if ((0 <= _field) && (_field <= (this.FBindedFields != null
                ? this.FBindedFields.Length
                : 0) - 1))
            {
               Field _local2 = this.FBindedFields[_field].FieldObj;

               // Entries created by Array.Resize but never bound have a null FieldObj and give
               // Unassigned.
               if (_local2 != null) {
                  _result = GisDefs.ConvertADOFieldCP(_local2, this.iCodePage, this.iOutCodePage);
               }
            }
         }

         return _result;
      }

      /// <summary>
      /// For MySQL the value is formatted with the cs.akt template and parsed back with dot
      /// decimals; other providers get the value unchanged.
      /// </summary>
      private static double adjustFloat([In] TGIS_LayerSqlAdo _layer,[In] double _value) {
         double _result;

         if (_layer.isMySql) {
            _result = GisDefs.DotStrToFloat(
               SysUtils.Format(cs.akt("JQAuADEANABnAA=="), new object[] {_value}));
         } else {
            _result = _value;
         }

         return _result;
      }

      /// <summary>
      /// Refetches each named binding's Field from the current FQuery. Closing or reopening
      /// replaces the recordset, so Field objects bound earlier would refer to the old one. Entries
      /// whose name bdb reports as empty are skipped.
      /// </summary>
      private static void rebindFields([In] TGIS_LayerSqlAdo _layer) {
         int _local1;
         int _local2;

         _local2 = (_layer.FBindedFields == null 
            ? 0
            : _layer.FBindedFields.Length);

         for (_local1 = 0; _local1 < _local2; _local1++) {
            if (Elrevia.Delphi.Units.System.bdb(_layer.FBindedFields[_local1].Name, "") != 0) {
               _layer.FBindedFields[_local1].FieldObj = _layer.FQuery.Fields[OleVariantHelper.op_Implicit(
                  _layer.FBindedFields[_local1].Name)];
            }
         }
      }

      /// <summary>
      /// Runs once. It disconnects first, which closes the recordsets, then frees the three
      /// parameter lists, then calls the base Dispose.
      /// </summary>
      public override void Dispose(
      ) {
         if (!Disposed_) {
            sqlDisconnect();

            for (int _local1 = 0; _local1 != 3; _local1++) {
               Object _local2 = this.FParams[_local1];
               GisDefs.FreeObject(ref _local2);
               this.FParams[_local1] = _local2 as TStringList;
            }

            base.Dispose();

            Disposed_ =true;
         }
      }

      /// <summary>
      /// Creates a Jet database and an ini file for the layer only when the path yields SQL
      /// parameter result 1, bdb reports the parameter equal to the empty string, and no file
      /// exists at the absolute path. The layer name falls back to the file name without extension
      /// and is then made SQL-safe. The finally block means base.Build runs on every path,
      /// including the early returns.
      /// </summary>
      public override void Build(
         [In] string _path,
         [In] TGIS_Extent _extent,
         [In] TGIS_ShapeType _type)
      {
         TGIS_Ini _local1 = null;
         string _local2 = null;

         try {
            if (GisDefs.GetSQLParamFromPath(_path, cs.akt(""), ref _local2) == 1) {
               if (Elrevia.Delphi.Units.System.bdb(_local2, "") != 0) {
                  Elrevia.Delphi.Units.System.baf = null;
                  return;
               }

               string _local3;
               string _local4;

               _local3 = GisDefs.GetPathAbsolute("", _path);

               if (System.IO.File.Exists(_local3)) {
                  Elrevia.Delphi.Units.System.baf = null;
                  return;
               }

               _local2 = this.Name;
               if (Elrevia.Delphi.Units.System.bdb(_local2, "") == 0) {
                  _local2 = GisDefs.GetFileName(GisDefs.GetPathNoExt(_path));
               }

               _local2 = GisDefs.CanonicalSQLName(_local2, cs.akt("TgBBAE0ARQA="));

               _local4 = GisDefs.CreateMSJET(GisDefs.GetFilePath(_local3) 
                  + cs.akt("XAA=") + cs.akt(""));

               // The ini file is saved and freed in finally, even if a write throws.
               _local1 = new TGIS_Ini(null, _path);
               try {
                  _local1.Section = cs.akt("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==");
                  _local1.WriteString(cs.akt(""), 
                     cs.akt("TgBhAHQAaQB2AGUA"));
                  _local1.WriteString(cs.akt(""), _local2);
                  _local1.WriteString(
                     cs.akt("RABpAGEAbABlAGMAdAA="), 
                     cs.akt("TQBTAEoARQBUAA=="));
                  _local1.WriteString(
                     cs.akt("QQBEAE8A"), _local4);
               } finally {
                  _local1.Save();
                  _local1.Free();
               }
            }
         } 
         finally {
            base.Build(_path, _extent, _type);
         }
      }

      /// <summary>
      /// acu produces instances of this layer type. Its constructor records TGIS_LayerSqlAdo's type
      /// handle and act.eev as parent. eez holds the single instance made in the static
      /// constructor, and akz returns a new layer on each call.
      /// </summary>
      [ComVisible(false)]
      [CLSCompliant(false)]
      public class acu : TGIS_LayerSqlAbstract.act {
         public static acu eez;

         public acu()
            : base()
         {
            FInstanceTypeHandle = typeof(TGIS_LayerSqlAdo).TypeHandle;
            FClassParent = TGIS_LayerSqlAbstract.act.eev;
         }

         static acu( ) {
            eez = new acu();
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
               typeof(TGIS_LayerSqlAdo).TypeHandle);
         }

         public override Object akz( ) {
            Object _result = new TGIS_LayerSqlAdo();

            return _result;
         }
      }

      /// <summary>
      /// Taken from SharedConnections in sqlConnect and returned in sqlDisconnect; null while
      /// disconnected.
      /// </summary>
      internal Elrevia.Vcl._Connection FConnection;

      /// <summary>
      /// Never null after construction, because every close swaps in a new closed recordset.
      /// </summary>
      internal Elrevia.Vcl._Recordset FQuery;
      internal Elrevia.Vcl._Recordset[] FTables;

      /// <summary>
      /// One parameter list per slot, used only for PostgreSQL writes and freed in Dispose.
      /// </summary>
      internal TStringList[] FParams;

      /// <summary>
      /// Set by sqlTableAppend and cleared by sqlTableOpenWrite; sqlTablePost reads it to choose
      /// append or update SQL.
      /// </summary>
      internal bool FsqlAppend;
      /// <summary>
      /// Compared in sqlQueryOpen to decide between rewinding and reopening.
      /// </summary>
      internal string FcurrQueryCmd;

      internal object FGeometryBuffer;
      /// <summary>
      /// Read only by the constructor to size the first buffer.
      /// </summary>
      internal int FGeometryBufferSize;

      /// <summary>
      /// Lazily cached query fields, cleared by each sqlQueryOpen.
      /// </summary>
      internal Field FFieldGEOUID;
      internal Field FFieldSHAPETYPE;
      internal Field FFieldXMIN;
      internal Field FFieldYMIN;
      internal Field FFieldGEOMETRY;

      [StructLayout(LayoutKind.Auto)]
      internal struct T_BindedField {
         public Field FieldObj;
         public string Name;

         static T_BindedField() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
               typeof(LorlaRel.NDK.Units.GisLayerSqlAdo).TypeHandle);
         }
      }

      /// <summary>
      /// Indexed by query column position as returned by bindFieldInternal; slots that were never
      /// bound have a null FieldObj.
      /// </summary>
      internal TGIS_LayerSqlAdo.T_BindedField[] FBindedFields;

      #endregion unit LorlaRel.NDK.GisLayerSqlAdo
   }
}
