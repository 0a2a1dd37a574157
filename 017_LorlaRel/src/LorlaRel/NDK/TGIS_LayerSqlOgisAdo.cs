/*
 * Provides an SQL layer backend that reads and writes features through ADO recordsets on a shared
 * connection. sqlConnect opens the connection. One static, read-only query recordset serves
 * enumeration: open, test end, move, and read uid, shape type, extents, geometry and attributes.
 * Three indexed table recordsets serve edits: append or open for write, set fields and geometry,
 * post, then close. Geometry is stored either as a WKB blob per feature or as rows of
 * coordinate-pair columns grouped by uid, part and sequence. Field objects cached from the query
 * recordset belong to the current adoQuery and are cleared or rebound when it is reopened or
 * replaced.
 */
using cs = Elrevia.Delphi.cs;
namespace LorlaRel.NDK {
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;
    using System.Runtime.CompilerServices;
    using System;

    using LorlaRel.NDK.Units;
    public class TGIS_LayerSqlOgisAdo : TGIS_LayerSqlOgisAbstract {
        /// <summary>
        /// ADO CursorLocationEnum, CursorTypeEnum and LockTypeEnum values, passed as raw numbers to
        /// the COM recordset and connection calls below.
        /// </summary>
        private const uint adUseServer = 2;
        private const uint adUseClient = 3;
        private const uint adOpenDynamic = 2;
        private const uint adOpenStatic = 3;
        private const uint adLockReadOnly = 1;
        private const uint adLockOptimistic = 3;

        /// <summary>
        /// ADO DataTypeEnum codes read from Field.Type_; sqlQueryStructure maps them to layer field
        /// types, and sqlTableGetField and sqlTableSetField use them to pick a conversion.
        /// </summary>
        private const uint adSmallInt = 2;
        private const uint adInteger = 3;
        private const uint adSingle = 4;
        private const uint adDouble = 5;
        private const uint adDate = 7;
        private const uint adBoolean = 11;
        private const uint adTinyInt = 16;
        private const uint adUnsignedTinyInt = 17;
        private const uint adUnsignedSmallInt = 18;
        private const uint adUnsignedInt = 19;
        private const uint adBigInt = 20;
        private const uint adUnsignedBigInt = 21;
        private const uint adChar = 129;
        private const uint adWChar = 130;
        private const uint adNumeric = 131;
        private const uint adDBDate = 133;
        private const uint adDBTime = 134;
        private const uint adDBTimeStamp = 135;
        private const uint adVarChar = 200;
        private const uint adLongVarChar = 201;
        private const uint adVarWChar = 202;
        private const uint adLongVarWChar = 203;

        /// <summary>
        /// COM VARTYPE codes compared with Variants.VarType in sqlTableSetField to choose how a
        /// value is written.
        /// </summary>
        private const int varEmpty = 0;
        private const int varNull = 1;
        private const int varDouble = 5;
        private const int varOleStr = 8;
        private const int varBoolean = 11;

        /// <summary>
        /// For MySQL the value is formatted with a fixed pattern and parsed back with dot-decimal
        /// parsing, so what gets stored is whatever precision that pattern keeps. Other databases
        /// receive the double unchanged.
        /// </summary>
        private static double prepareFloat([In] TGIS_LayerSqlOgisAdo layer, double value) {
            double result = 0;
            if (layer.isMySql) {
                result = GisDefs.DotStrToFloat(SysUtils.Format(cs.akt("JQAuADEANABnAA=="), new object[] { value }));
            }
            else
            {
                result = value;
            }
            return result;
        }

        /// <summary>
        /// A negative size, including the default of -1, returns text as is. Only a size of zero or
        /// more passes it through bdn with start 1.
        /// </summary>
        private static string truncateText([In] string text, [In] int size = -1) {
            string result = null;
            if (size >= 0) {
                result = Elrevia.Delphi.Units.System.bdn(text, 1, size);
            }
            else
            {
                result = text;
            }
            return result;
        }

        /// <summary>
        /// Cached ADO Field objects belong to a specific recordset, and sqlQueryClose replaces
        /// adoQuery with a new one. Each bound entry is therefore looked up again by its stored
        /// name. Entries whose FieldName fails the bdb check against an empty string are left
        /// untouched, including gaps left by bindFieldInternal.
        /// </summary>
        private static void rebindFields([In] TGIS_LayerSqlOgisAdo layer) {
            int count = layer.bindedFields == null ? 0 : layer.bindedFields.Length;
            for (int i = 0; i < count; i++) {
                if (Elrevia.Delphi.Units.System.bdb(layer.bindedFields[i].FieldName, "") != 0) {
                    layer.bindedFields[i].AdoField = layer.adoQuery.Fields[OleVariantHelper.op_Implicit(layer.bindedFields[i].FieldName)];
                }
            }
        }
        /// <summary>
        /// Creates the query recordset and all three table slots up front, so every later State
        /// check runs on a non-null, closed recordset rather than on null.
        /// </summary>
        public TGIS_LayerSqlOgisAdo()
            : base() {
            adoConnection = null;
            adoQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
            int i = 0;
            do {
                adoTables[i] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
                i++;
            } while (i != 3);
        }

        /// <summary>
        /// Class-reference object for this layer type. Its constructor records this type's handle
        /// and the parent reference acz.efk, and akz builds a new layer instance. The single shared
        /// instance efn is created in the static constructor.
        /// </summary>
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class ada : TGIS_LayerSqlOgisAbstract.acz {
            public static TGIS_LayerSqlOgisAdo.ada efn;
            public ada()
                : base() {
                this.FInstanceTypeHandle = typeof(TGIS_LayerSqlOgisAdo).TypeHandle;
                FClassParent = TGIS_LayerSqlOgisAbstract.acz.efk;
            }

            public override object akz() {
                object result = new TGIS_LayerSqlOgisAdo();
                return result;
            }
            static ada() {
                efn = new TGIS_LayerSqlOgisAdo.ada();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlOgisAdo).TypeHandle);
            }
        }

        /// <summary>
        /// Set by sqlConnect and cleared by sqlDisconnect. Every query and table Open passes it, so
        /// those calls need a prior sqlConnect.
        /// </summary>
        internal _Connection adoConnection;
        internal _Recordset adoQuery;
        /// <summary>
        /// One bound column: the ADO Field from the current query recordset and its name, kept so
        /// rebindFields can look it up again after the recordset changes.
        /// </summary>
        [StructLayout(LayoutKind.Auto)]
        internal struct T_BindedField {
            public Field AdoField;
            public string FieldName;
            static T_BindedField() {
                RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlOgisAdo).TypeHandle);
            }
        }
        /// <summary>
        /// Indexed by the column position in the query recordset, as returned by bindFieldInternal,
        /// so it can hold unbound gaps.
        /// </summary>
        internal TGIS_LayerSqlOgisAdo.T_BindedField[] bindedFields;
        /// <summary>
        /// Three write slots addressed by _id. sqlTableClose always replaces a slot with a fresh
        /// closed recordset, so a slot is never null after construction.
        /// </summary>
        internal _Recordset[] adoTables = new _Recordset[3];
        /// <summary>
        /// Query text of the last sqlQueryOpen. When the next call asks for the same text and the
        /// recordset is still open, it is rewound instead of opened again.
        /// </summary>
        internal string lastQuery;
        internal object geometryBuffer;
        /// <summary>
        /// Lazily looked-up Field objects for the blob geometry path. sqlQueryOpen clears them in
        /// blob mode so they are fetched again from the new recordset.
        /// </summary>
        internal Field fieldGeoUid;
        internal Field fieldShapeType;
        internal Field fieldXMin;
        internal Field fieldYMin;
        internal Field fieldGeometry;
        /// <summary>
        /// Column index of the first coordinate column in the row-based geometry layout. -1 means
        /// not yet located; sqlQueryOpen resets it in non-blob mode.
        /// </summary>
        internal int firstCoordIndex;
        static TGIS_LayerSqlOgisAdo() {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlOgisAdo).TypeHandle);
        }
        /// <summary>
        /// Disconnects first, so a reconnect releases the previous shared connection and closes all
        /// recordsets. The connection is opened from the layer parameter under a fixed key.
        /// options.ServerCursor chooses server-side or client-side cursors for everything opened on
        /// it.
        /// </summary>
        protected internal override void sqlConnect() {
            sqlDisconnect();
            adoConnection = GisSharedConnections.SharedConnections.OpenADO(this[cs.akt("QQBEAE8A")], "", "", 0);
            if (this.options.ServerCursor) {
                adoConnection.CursorLocation = adUseServer;
            }
            else
            {
                adoConnection.CursorLocation = adUseClient;
            }
        }
        /// <summary>
        /// Closes the query and all three table slots before releasing the connection, so no
        /// recordset stays open on a released connection.
        /// </summary>
        protected internal override void sqlDisconnect() {
            sqlQueryClose();
            int i = 0;
            do {
                sqlTableClose(i);
                i++;
            } while (i != 3);
            GisSharedConnections.SharedConnections.CloseADO(adoConnection);
            adoConnection = null;
        }
        protected internal override void sqlTransactStart() {
            adoConnection.BeginTrans();
        }
        protected internal override void sqlTransactCommit() {
            adoConnection.CommitTrans();
        }
        /// <summary>
        /// Commands that fail the bdb check against an empty string are skipped. The
        /// records-affected count ADO returns is discarded.
        /// </summary>
        protected internal override void sqlExec([In] string _command) {
            if (Elrevia.Delphi.Units.System.bdb(_command, "") != 0) {
                object recordsAffected;
                adoConnection.Execute(_command, out recordsAffected, 0);
            }
        }
        /// <summary>
        /// Reuse rule: if the recordset is open with the same query text and is not at BOF, it is
        /// moved back to the first row. A rewind that throws closes the recordset, which forces a
        /// fresh open below. A different query closes the old one first.
        /// </summary>
        protected internal override void sqlQueryOpen([In] string _query) {
            string query = _query;
            if (adoQuery.State != 0) {
                if (Elrevia.Delphi.Units.System.bdb(lastQuery, query) == 0) {
                    try {
                        if ((short)adoQuery.BOF == 0) {
                            adoQuery.MoveFirst();
                        }
                    }
                    catch (Exception e) {
                        object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                        Elrevia.Delphi.Units.System.baf = wrapped;
                        sqlQueryClose();
                        Elrevia.Delphi.Units.System.baf = null;
                    }
                }
                else
                {
                    sqlQueryClose();
                }
            }
            // sqlQueryClose leaves State at 0 by swapping in a new recordset, so this branch also
            // runs after a failed rewind or a changed query. The recordset is opened static and
            // read-only.
            if (adoQuery.State == 0) {
                adoQuery.Open(OleVariantHelper.op_Implicit(query), adoConnection, adOpenStatic, adLockReadOnly, 0);
            }
            lastQuery = query;
            // The cached Field objects or the coordinate index belong to the previous recordset,
            // so only the cache for the active storage mode is reset.
            if (isBlob) {
                fieldGeoUid = null;
                fieldShapeType = null;
                fieldXMin = null;
                fieldYMin = null;
                fieldGeometry = null;
            }
            else
            {
                firstCoordIndex = -1;
            }
        }
        /// <summary>
        /// A new empty recordset always replaces the old one, even when it was already closed.
        /// Field objects taken from the old one become stale; callers rebind them via sqlQueryOpen
        /// or rebindFields.
        /// </summary>
        protected internal override void sqlQueryClose() {
            if (adoQuery != null && adoQuery.State != 0) {
                adoQuery.Close();
            }
            adoQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
        }
        protected internal override void sqlQueryMoveFirst() {
            adoQuery.MoveFirst();
        }
        protected internal override void sqlQueryMoveNext() {
            adoQuery.MoveNext();
        }
        /// <summary>
        /// A closed query recordset counts as end of data, so enumeration stops cleanly after
        /// sqlQueryClose or a failed open.
        /// </summary>
        protected internal override bool sqlQueryEof() {
            bool result = adoQuery.State == 0;
            if (!result) {
                result = (short)adoQuery.EOF != 0;
            }
            return result;
        }
        /// <summary>
        /// Builds currShape from the current row. In blob mode it parses one WKB value. In row mode
        /// it reads consecutive rows that share the same uid and consumes them, leaving the cursor
        /// on the first row of the next uid or at end. The result is copied into the matching
        /// reusable shape object, or set to null.
        /// </summary>
        protected internal override void sqlQueryGetGeometry([In] int _uid, [In] TGIS_ShapeType _shapetype) {
            currShape = null;
            bool unknownType;
            if (isBlob) {
                if (fieldGeometry == null) {
                    fieldGeometry = adoQuery.Fields[OleVariantHelper.op_Implicit(getCmdGEOMETRY())];
                }
                // MySQL values are read whole through ConvertVar. Other providers read exactly
                // ActualSize bytes with GetChunk, and a size of zero or less is treated as a null
                // geometry.
                if (isMySql) {
                    geometryBuffer = OleVariantHelper.op_Implicit(GisDefs.ConvertVar(fieldGeometry.Value));
                }
                else
                {
                    int size = fieldGeometry.ActualSize;
                    if (size > 0) {
                        geometryBuffer = fieldGeometry.GetChunk(size);
                    }
                    else
                    {
                        geometryBuffer = OleVariantHelper.op_Implicit(Variants.Null());
                    }
                }
                // A null geometry returns with currShape still null, so the caller sees no shape
                // rather than an error.
                if (Variants.VarIsNull(OleVariantHelper.op_Implicit(geometryBuffer))) {
                    return;
                }
                // WKB that fails to parse yields a null shape instead of raising.
                try {
                    currShape = GisLayerVector.GisCreateShapeFromWKB(geometryBuffer, null, null, false, 0, null);
                }
                catch (Exception e) {
                    object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                    Elrevia.Delphi.Units.System.baf = wrapped;
                    currShape = null;
                    Elrevia.Delphi.Units.System.baf = null;
                }
                unknownType = !(currShape != null);
            }
            else
            {
                // Row mode needs at least one coordinate pair per row (valueMaxPPR); with zero or
                // less there is nothing to read and currShape stays null.
                if (valueMaxPPR <= 0) {
                    return;
                }
                // The first coordinate column is found once per opened query by a case-insensitive
                // name match. If no column matches, no shape is built.
                if (firstCoordIndex < 0) {
                    for (int i = 0; i < adoQuery.Fields.Count; i++) {
                        if (SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Name, cs.akt("WAAxAA==")) == 0) {
                            firstCoordIndex = i;
                            break;
                        }
                    }
                }
                if (firstCoordIndex < 0) {
                    return;
                }
                // Shape type codes stored per row: 1 point, 2 arc, 3 polygon. Any other code
                // builds a polygon and marks unknownType, which later triggers Reset.
                int shapeType = SysUtils.StrToInt(VariantHelper.op_Implicit(sqlQueryGetField(cs.akt("RQBUAFkAUABFAA=="))));
                switch (shapeType) {
                    case 1:
                    currShape = new TGIS_ShapePoint(null, null, false, _uid, this);
                    break;
                    case 2:
                    currShape = new TGIS_ShapeArc(null, null, false, _uid, this);
                    break;
                    case 3:
                    currShape = new TGIS_ShapePolygon(null, null, false, _uid, this);
                    break;
                }
                unknownType = !(currShape != null);
                if (unknownType) {
                    currShape = new TGIS_ShapePolygon(null, null, false, _uid, this);
                }
                // Attribute values are copied under NewName from the same shape's field read under
                // the original name. Index 0 is skipped.
                for (int i = 1; i <= Fields.Count - 1; i++) {
                    currShape.SetField(FieldInfo(i).NewName, currShape.GetFieldEx(FieldInfo(i).Name));
                }
                // The shape stays locked while parts and points are added, and is unlocked once
                // the rows for this uid are consumed.
                currShape.Lock(TGIS_Lock.gisLockInternal);
                int uid = VariantHelper.op_Implicit(sqlQueryGetField(sqlQueryNameGEOUID()));
                int currentUid = uid;
                int lastPart = 0;
                // Rows stay in this shape until end of data or a different uid. A change in the
                // part column starts a new part. lastPart starts at 0, so part values 1,1,2 add
                // parts on the first and third rows.
                while (!sqlQueryEof() && currentUid == uid) {
                    int part = VariantHelper.op_Implicit(sqlQueryGetField(cs.akt("RQBTAEUAUQA=")));
                    if (lastPart != part) {
                        currShape.AddPart();
                    }
                    lastPart = part;
                    // i runs over pair offsets 0, 2, ..., 2*(valueMaxPPR-1). With valueMaxPPR of
                    // 16 that is 16 pairs spread over firstCoordIndex+0 through +31. Reading stops
                    // at the first pair where x or y is null, so a partly filled row ends early.
                    for (int i = 0; i <= (valueMaxPPR - 1) << 1; i = i + 2) {
                        object x = GisDefs.ConvertVar(adoQuery.Fields[OleVariantHelper.op_Implicit(firstCoordIndex + i)].Value);
                        object y = GisDefs.ConvertVar(adoQuery.Fields[OleVariantHelper.op_Implicit(firstCoordIndex + i + 1)].Value);
                        if (!Variants.VarIsNull(x) && !Variants.VarIsNull(y)) {
                            currShape.AddPoint(GisDefs.GisPoint(VariantHelper.op_Implicit(x), VariantHelper.op_Implicit(y)));
                        }
                        else
                        {
                            break;
                        }
                    }
                    // The cursor is advanced inside this method. The next uid is read only when
                    // more rows remain, because reading a field at end of data fails.
                    adoQuery.MoveNext();
                    if (!sqlQueryEof()) {
                        currentUid = VariantHelper.op_Implicit(sqlQueryGetField(sqlQueryNameGEOUID()));
                    }
                }
                currShape.Unlock();
            }
            // Reset is only reached in row mode, since in blob mode unknownType is true only when
            // currShape is null.
            if (currShape != null) {
                if (unknownType) {
                    currShape.Reset();
                }
                object oldShape;
                // The freshly built shape is copied into the layer's per-type reusable object
                // through Recreate and then freed, so currShape always ends as one of currPoint,
                // currMultipoint, currArc or currPolygon, or null for other types.
                switch (currShape.ShapeType) {
                    case TGIS_ShapeType.gisShapeTypePoint:
                    currPoint.Recreate(currShape, null, false, _uid, this);
                    oldShape = currShape;
                    GisDefs.FreeObject(ref oldShape);
                    currShape = oldShape as TGIS_Shape;
                    currShape = currPoint;
                    break;
                    case TGIS_ShapeType.gisShapeTypeMultiPoint:
                    currMultipoint.Recreate(currShape, null, false, _uid, this);
                    oldShape = currShape;
                    GisDefs.FreeObject(ref oldShape);
                    currShape = oldShape as TGIS_Shape;
                    currShape = currMultipoint;
                    break;
                    case TGIS_ShapeType.gisShapeTypeArc:
                    currArc.Recreate(currShape, null, false, _uid, this);
                    oldShape = currShape;
                    GisDefs.FreeObject(ref oldShape);
                    currShape = oldShape as TGIS_Shape;
                    currShape = currArc;
                    break;
                    case TGIS_ShapeType.gisShapeTypePolygon:
                    currPolygon.Recreate(currShape, null, false, _uid, this);
                    oldShape = currShape;
                    GisDefs.FreeObject(ref oldShape);
                    currShape = oldShape as TGIS_Shape;
                    currShape = currPolygon;
                    break;
                    default:
                    currShape = null;
                    break;
                }
            }
        }
        /// <summary>
        /// Converts the named column with the layer's code pages. Any failure, such as a missing
        /// column, gives Unassigned instead of an exception.
        /// </summary>
        [return: Variant]
        protected internal override object sqlQueryGetField([In] string _name) {
            object result = default(object);
            try {
                result = GisDefs.ConvertADOFieldCP(adoQuery.Fields[OleVariantHelper.op_Implicit(_name)], this.iCodePage, this.iOutCodePage);
            }
            catch (Exception e) {
                object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                Elrevia.Delphi.Units.System.baf = wrapped;
                result = Variants.Unassigned();
                Elrevia.Delphi.Units.System.baf = null;
            }
            return result;
        }
        /// <summary>
        /// Same as sqlQueryGetField, but addressed by column position.
        /// </summary>
        [return: Variant]
        protected internal override object sqlQueryGetFieldById([In] int _id) {
            object result = default(object);
            try {
                result = GisDefs.ConvertADOFieldCP(adoQuery.Fields[OleVariantHelper.op_Implicit(_id)], this.iCodePage, this.iOutCodePage);
            }
            catch (Exception e) {
                object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                Elrevia.Delphi.Units.System.baf = wrapped;
                result = Variants.Unassigned();
                Elrevia.Delphi.Units.System.baf = null;
            }
            return result;
        }
        /// <summary>
        /// Resolves once which of two uid column names the recordset uses, caching the choice in
        /// fixGEOUID. Name 0 is tried with a case-insensitive search; if it is missing, Abort
        /// raises, the handler switches to name 1, and fixGEOUID becomes 1. Later calls only return
        /// the cached name.
        /// </summary>
        protected internal override string sqlQueryNameGEOUID() {
            string result = null;
            Field field = null;
            if (fixGEOUID < 0) {
                string name = null;
                try {
                    name = getCmdGEOUID(0);
                    for (int i = 0; i < adoQuery.Fields.Count; i++) {
                        if (SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Name, name) == 0) {
                            field = adoQuery.Fields[OleVariantHelper.op_Implicit(i)];
                            break;
                        }
                    }
                    if (field == null) {
                        SysUtils.Abort();
                    }
                    fixGEOUID = 0;
                }
                catch (Exception e) {
                    object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                    Elrevia.Delphi.Units.System.baf = wrapped;
                    name = getCmdGEOUID(1);
                    field = adoQuery.Fields[OleVariantHelper.op_Implicit(name)];
                    fixGEOUID = 1;
                    Elrevia.Delphi.Units.System.baf = null;
                }
            }
            result = getCmdGEOUID(fixGEOUID);
            return result;
        }
        /// <summary>
        /// Blob mode caches the uid Field; row mode reads it by name on each call. Any failure
        /// returns -1 instead of raising.
        /// </summary>
        [return: Variant]
        protected internal override object sqlQueryGetGEOUID() {
            object result = default(object);
            try {
                if (isBlob) {
                    if (fieldGeoUid == null) {
                        fieldGeoUid = adoQuery.Fields[OleVariantHelper.op_Implicit(sqlQueryNameGEOUID())];
                    }
                    result = GisDefs.ConvertADOFieldCP(fieldGeoUid, this.iCodePage, this.iOutCodePage);
                }
                else
                {
                    result = sqlQueryGetField(sqlQueryNameGEOUID());
                }
            }
            catch (Exception e) {
                object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                Elrevia.Delphi.Units.System.baf = wrapped;
                result = VariantHelper.op_Implicit((sbyte)(-1));
                Elrevia.Delphi.Units.System.baf = null;
            }
            return result;
        }
        /// <summary>
        /// The shape type, XMIN and YMIN getters cache their Field on first use. They rely on
        /// sqlQueryOpen clearing that cache when a new blob-mode query is opened.
        /// </summary>
        [return: Variant]
        protected internal override object sqlQueryGetSHAPETYPE() {
            object result = default(object);
            if (fieldShapeType == null) {
                fieldShapeType = adoQuery.Fields[OleVariantHelper.op_Implicit(getCmdSHAPETYPE())];
            }
            result = GisDefs.ConvertVar(fieldShapeType.Value);
            return result;
        }
        [return: Variant]
        protected internal override object sqlQueryGetXMIN() {
            object result = default(object);
            if (fieldXMin == null) {
                fieldXMin = adoQuery.Fields[OleVariantHelper.op_Implicit(getCmdXMIN())];
            }
            result = GisDefs.ConvertVar(fieldXMin.Value);
            return result;
        }
        [return: Variant]
        protected internal override object sqlQueryGetYMIN() {
            object result = default(object);
            if (fieldYMin == null) {
                fieldYMin = adoQuery.Fields[OleVariantHelper.op_Implicit(getCmdYMIN())];
            }
            result = GisDefs.ConvertVar(fieldYMin.Value);
            return result;
        }
        /// <summary>
        /// Adds one layer field per column whose ADO type is mapped. Columns of other types are
        /// skipped. Integer widths are fixed digit counts (3, 5, 10, 20), plain strings use
        /// DefinedSize, and long text is capped at 1999.
        /// </summary>
        protected internal override void sqlQueryStructure([In] string _uidname) {
            for (int i = 0; i < adoQuery.Fields.Count; i++) {
                string name = adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Name;
                uint fieldType = adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Type_;
                switch (fieldType) {
                    case adBoolean:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeBoolean, 0, 0, true, 0);
                    break;
                    case adDate:
                    case adDBDate:
                    case adDBTime:
                    case adDBTimeStamp:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeDate, 0, 0, true, 0);
                    break;
                    case adTinyInt:
                    case adUnsignedTinyInt:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeNumber, 3, 0, true, 0);
                    break;
                    case adSmallInt:
                    case adUnsignedSmallInt:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0);
                    break;
                    case adInteger:
                    case adUnsignedInt:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeNumber, 10, 0, true, 0);
                    break;
                    case adBigInt:
                    case adUnsignedBigInt:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeNumber, 20, 0, true, 0);
                    break;
                    case adSingle:
                    case adDouble:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeFloat, 0, 0, true, 0);
                    break;
                    case adChar:
                    case adWChar:
                    case adVarChar:
                    case adVarWChar:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeString, adoQuery.Fields[OleVariantHelper.op_Implicit(i)].DefinedSize, 0, true, 0);
                    break;
                    case adNumeric:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeFloat, 0, 0, true, 0);
                    break;
                    case adLongVarChar:
                    case adLongVarWChar:
                    AddFieldInternal(name, TGIS_FieldType.gisFieldTypeString, 1999, 0, true, 0);
                    break;
                    default:
                    break;
                }
                // When a column matches _uidname case-insensitively, the last entry of Fields is
                // flagged as file-format, read-only and hidden.
                if (SysUtils.CompareText(name, _uidname) == 0 && Fields.Count > 0) {
                    TGIS_FieldInfo info = FieldInfo(Fields.Count - 1);
                    info.FileFormat = true;
                    info.ReadOnly = true;
                    info.Hidden = true;
                }
            }
        }
        /// <summary>
        /// A closed slot is opened with a select filtered by prepareFilterUid(-1), using a static
        /// cursor for MySQL and a dynamic one otherwise, with optimistic locking. An already open
        /// slot is requeried only when options.Requery is set. Either way a new record is started,
        /// and sqlTablePost saves it.
        /// </summary>
        protected internal override void sqlTableAppend([In] int _id, [In] string _table) {
            uint cursorType = 0;
            if (adoTables[_id].State == 0) {
                if (isMySql) {
                    cursorType = adOpenStatic;
                }
                else
                {
                    cursorType = adOpenDynamic;
                }
                adoTables[_id].Open(OleVariantHelper.op_Implicit(prepareSelectCommand(_table, prepareFilterUid(-1))), adoConnection, cursorType, adLockOptimistic, 0);
            }
            else if (options.Requery) {
                adoTables[_id].Requery(-1);
            }
            adoTables[_id].AddNew(GisUtils.EmptyParam, GisUtils.EmptyParam);
        }
        /// <summary>
        /// Opens the slot static and read-only with the given filter. Unlike sqlTableOpenWrite it
        /// does not close the slot first, so the caller must pass a closed slot.
        /// </summary>
        protected internal override void sqlTableOpenRead([In] int _id, [In] string _table, [In] string _filter) {
            adoTables[_id].Open(OleVariantHelper.op_Implicit(prepareSelectCommand(_table, _filter)), adoConnection, adOpenStatic, adLockReadOnly, 0);
        }
        /// <summary>
        /// Always closes the slot first, then opens only the row matching _uidVal, updatable with
        /// optimistic locking. The cursor type follows the same MySQL rule as sqlTableAppend.
        /// </summary>
        protected internal override void sqlTableOpenWrite([In] int _id, [In] string _table, [In] string _uidCol, [In] int _uidVal) {
            uint cursorType = 0;
            sqlTableClose(_id);
            if (isMySql) {
                cursorType = adOpenStatic;
            }
            else
            {
                cursorType = adOpenDynamic;
            }
            adoTables[_id].Open(OleVariantHelper.op_Implicit(prepareSelectCommand(_table, prepareFilterUid(_uidVal))), adoConnection, cursorType, adLockOptimistic, 0);
        }
        protected internal override void sqlTablePost([In] int _id) {
            adoTables[_id].Update(GisUtils.EmptyParam, GisUtils.EmptyParam);
        }
        /// <summary>
        /// When the slot is open and on a record, pending edits are cancelled before closing, so
        /// unposted changes are discarded. The slot is always replaced with a fresh closed
        /// recordset afterwards.
        /// </summary>
        protected internal override void sqlTableClose([In] int _id) {
            if (adoTables[_id] != null && adoTables[_id].State != 0) {
                if ((short)adoTables[_id].BOF == 0 && (short)adoTables[_id].EOF == 0) {
                    adoTables[_id].CancelUpdate();
                }
                adoTables[_id].Close();
            }
            adoTables[_id] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
        }
        /// <summary>
        /// Numeric columns pass through a double VariantHelper conversion of the ConvertVar result.
        /// All other types, integers included, return ConvertVar of the raw value.
        /// </summary>
        [return: Variant]
        protected internal override object sqlTableGetField([In] int _id, [In] string _name) {
            object result = default(object);
            Field field = adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)];
            if (field.Type_ == adNumeric) {
                if (field.NumericScale == 0) {
                    try {
                        result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(field.Value)));
                    }
                    catch (Exception e) {
                        object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                        Elrevia.Delphi.Units.System.baf = wrapped;
                        result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(field.Value)));
                        Elrevia.Delphi.Units.System.baf = null;
                    }
                }
                else
                {
                    result = VariantHelper.op_Implicit(VariantHelper.op_Implicit(GisDefs.ConvertVar(field.Value)));
                }
            }
            else if (field.Type_ == adInteger) {
                result = GisDefs.ConvertVar(field.Value);
            }
            else
            {
                result = GisDefs.ConvertVar(field.Value);
            }
            return result;
        }
        /// <summary>
        /// Blob mode writes the shape as WKB into the column in one AppendChunk. Row mode spreads
        /// the points over rows of up to 16 coordinate pairs, each row carrying the uid read from
        /// the current row, the part number (from 1), a shape type code and a sequence number that
        /// restarts at 1 for every part.
        /// </summary>
        protected internal override void sqlTableSetGeometry([In] int _id, [In] string _name, [In] TGIS_Shape _shp) {
            if (isBlob) {
                object wkb = null;
                _shp.ExportToWKB(ref wkb);
                adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].AppendChunk(wkb);
            }
            else
            {
                int pointCount = 0;
                int geoUid = VariantHelper.op_Implicit(GisDefs.ConvertVar(adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("RwBJAEQA"))].Value));
                int partCount = _shp.GetNumParts();
                for (int part = 1; part <= partCount; part++) {
                    int seq = 1;
                    int partSize = _shp.GetPartSize(part - 1);
                    for (int point = 1; point <= partSize; point++) {
                        pointCount = pointCount + 1;
                        TGIS_Point ptg = _shp.GetPoint(part - 1, point - 1);
                        adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("RwBJAEQA"))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(geoUid));
                        adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("RQBTAEUAUQA="))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(part));
                        // Type codes match those read back in sqlQueryGetGeometry: point and
                        // multipoint 1, arc 2, polygon 3. Any other type writes 0.
                        int shapeType = 0;
                        switch (_shp.ShapeType) {
                            case TGIS_ShapeType.gisShapeTypePoint:
                            shapeType = 1;
                            break;
                            case TGIS_ShapeType.gisShapeTypeMultiPoint:
                            shapeType = 1;
                            break;
                            case TGIS_ShapeType.gisShapeTypeArc:
                            shapeType = 2;
                            break;
                            case TGIS_ShapeType.gisShapeTypePolygon:
                            shapeType = 3;
                            break;
                        }
                        adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("RQBUAFkAUABFAA=="))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(shapeType));
                        adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("UwBFAFEA"))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(seq));
                        // The column pair is picked by point % 16. Remainders 1 to 15 append the
                        // remainder to a fixed prefix; a remainder of 0 (points 16, 32, ...) uses
                        // a fixed pair of names for the last slot of the row.
                        if (point % 16 == 0) {
                            adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("WAAxADYA"))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(ptg.X));
                            adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("WQAxADYA"))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(ptg.Y));
                        }
                        else
                        {
                            adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("WAA=") + System.Convert.ToString(point % 16))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(ptg.X));
                            adoTables[_id].Fields[OleVariantHelper.op_Implicit(cs.akt("WQA=") + System.Convert.ToString(point % 16))].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(ptg.Y));
                        }
                        // A row is posted through slot 0 when it is full or when a part ends and
                        // more points remain. A new row is appended to strName only while points
                        // remain. Example: a single 20-point part posts after point 16 and appends
                        // seq 2; points 17-20 fill it, and that last row is left for the caller to
                        // post.
                        if (point % 16 == 0 || (point == partSize && pointCount < _shp.GetNumPoints())) {
                            sqlTablePost(0);
                            if (pointCount < _shp.GetNumPoints()) {
                                sqlTableAppend(0, strName);
                            }
                            seq = seq + 1;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// DefinedSize bounds string writes, which pass through bdn from position 1. Null or empty
        /// values are written as Null, and an empty string is written if the column rejects Null.
        /// Doubles go through prepareFloat. Booleans are stored natively in boolean columns;
        /// elsewhere one of two fixed one-character strings is written for true or false.
        /// </summary>
        protected internal override void sqlTableSetField([In] int _id, [In] string _name, [In] [Variant] object _val) {
            int size = adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].DefinedSize;
            int varType = Variants.VarType(_val);
            switch (varType) {
                case varEmpty:
                case varNull:
                try {
                    adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(Variants.Null());
                }
                catch (Exception e) {
                    object wrapped = e is RuntimeWrappedException ? ((RuntimeWrappedException)e).WrappedException : e;
                    Elrevia.Delphi.Units.System.baf = wrapped;
                    adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(""));
                    Elrevia.Delphi.Units.System.baf = null;
                }
                break;
                case varDouble:
                adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(prepareFloat(this, VariantHelper.op_Implicit(_val))));
                break;
                case varOleStr:
                adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(Elrevia.Delphi.Units.System.bdn(VariantHelper.op_Implicit(_val), 1, size)));
                break;
                case varBoolean:
                if (adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Type_ == adBoolean) {
                    adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(_val);
                }
                else if (VariantHelper.op_Implicit(_val)) {
                    adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(truncateText(cs.akt("WQA="), -1)));
                }
                else
                {
                    adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(VariantHelper.op_Implicit(truncateText(cs.akt("TgA="), -1)));
                }
                break;
                default:
                adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = GisDefs.ConvertVar(_val);
                break;
            }
        }
        /// <summary>
        /// A closed slot counts as end. Reaching EOF also closes the slot, so reading again needs a
        /// new open.
        /// </summary>
        protected internal override bool sqlTableEof([In] int _id) {
            bool result = false;
            result = !(adoTables[_id].State != 0);
            if (!result) {
                result = (short)adoTables[_id].EOF != 0;
                if (result) {
                    sqlTableClose(_id);
                }
            }
            return result;
        }
        /// <summary>
        /// Finds the column by case-insensitive name and stores its Field at the slot equal to its
        /// column index, growing the array to index+1 when needed; the array never shrinks.
        /// Example: an empty array and index 2 give length 3 with slots 0 and 1 left empty. Returns
        /// -1 when no column matches.
        /// </summary>
        protected internal override int bindFieldInternal([In] string _field) {
            int result = -1;
            Field field = null;
            for (int i = 0; i < adoQuery.Fields.Count; i++) {
                if (SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Name, _field) == 0) {
                    result = i;
                    break;
                }
            }
            if (result >= 0) {
                field = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
            }
            else
            {
                field = null;
            }
            if (field != null) {
                int count = bindedFields == null ? 0 : bindedFields.Length;
                if (count - 1 < result + 1) {
                    Array.Resize(ref bindedFields, result + 1);
                }
                bindedFields[result].AdoField = field;
                bindedFields[result].FieldName = field.Name;
            }
            return result;
        }
        /// <summary>
        /// Out-of-range indexes, unbound slots or a null shape give Unassigned. Values use the join
        /// code page instead of the layer code page.
        /// </summary>
        [return: Variant]
        protected internal override object getBindedFieldInternal([In] object _shape, [In] int _field) {
            object result = Variants.Unassigned();
            TGIS_Shape shape = _shape as TGIS_Shape;
            if (shape != null) {
                // When the record is fetched again or a different shape is loaded, the query
                // recordset may have moved or been replaced, so bound Field objects are looked up
                // again by name before reading.
                if (shape.IsEditable && macroFetchRecord(shape.Uid)) {
                    rebindFields(this);
                }
                if (currShape == null || currShape.Uid != shape.Uid) {
                    currShape = GetShape(shape.Uid);
                    rebindFields(this);
                }
                int count = bindedFields == null ? 0 : bindedFields.Length;
                if (_field >= 0 && _field <= count - 1) {
                    Field field = bindedFields[_field].AdoField;
                    if (field != null) {
                        result = GisDefs.ConvertADOFieldCP(field, this.iJoinCodePage, this.iOutCodePage);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Runs only once. Disconnecting before base.Dispose closes the recordsets and releases the
        /// shared connection while this object is still intact.
        /// </summary>
        public override void Dispose() {
            if (!this.Disposed_) {
                sqlDisconnect();
                base.Dispose();
                Disposed_ = true;
            }
        }
        /// <summary>
        /// When the path resolves to SQL parameters without a table name and no config file exists
        /// yet, writes an ini config: a fixed section, the canonical table name, a dialect entry
        /// and a JET connection string built in the config file's folder. A named table or an
        /// existing config skips the write. base.Build runs in every case through the outer
        /// finally, including the early return.
        /// </summary>
        public override void Build([In] string _path, [In] TGIS_Extent _extent, [In] TGIS_ShapeType _type) {
            TGIS_Ini ini = default(TGIS_Ini);
            string tableName = null;
            try {
                if (GisDefs.GetSQLParamFromPath(_path, "", ref tableName) == 1) {
                    if (Elrevia.Delphi.Units.System.bdb(tableName, "") != 0) {
                        Elrevia.Delphi.Units.System.baf = null;
                    }
                    else
                    {
                        string canonicalName = null;
                        string configPath = null;
                        configPath = GisDefs.GetPathAbsolute("", _path);
                        if (System.IO.File.Exists(configPath)) {
                            Elrevia.Delphi.Units.System.baf = null;
                            return;
                        }
                        // The table name comes from the layer Name, falling back to the path's
                        // file name without extension.
                        tableName = Name;
                        if (Elrevia.Delphi.Units.System.bdb(tableName, "") == 0) {
                            tableName = GisDefs.GetFileName(GisDefs.GetPathNoExt(_path));
                        }
                        canonicalName = GisDefs.CanonicalSQLName(tableName, cs.akt("TgBBAE0ARQA="));
                        string connectionString = null;
                        connectionString = GisDefs.CreateMSJET(GisDefs.GetFilePath(configPath) + cs.akt("XAA=") + cs.akt(""));
                        ini = new TGIS_Ini(null, _path);
                        try {
                            ini.Section = cs.akt("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==");
                            ini.WriteString("", cs.akt("TwBwAGUAbgBHAGkAcwBCAGwAbwBiAA=="));
                            ini.WriteString("", canonicalName);
                            ini.WriteString(cs.akt("RABpAGEAbABlAGMAdAA="), cs.akt("TQBTAEoARQBUAA=="));
                            ini.WriteString(cs.akt("QQBEAE8A"), connectionString);
                        }
                        finally {
                            ini.Save();
                            ini.Free();
                        }
                    }
                }
            }
            finally {
                base.Build(_path, _extent, _type);
            }
        }
    }
}
