/*
 * Provides a vector layer whose rows live in a SQL database reached through ADO, implementing the
 * abstract SQL layer's connection, query, table and field-binding hooks. One read-only query
 * recordset feeds shape reading, and two table recordsets (slots 0 and 1) handle appending,
 * reading and updating rows. Field objects for geometry, uid, shape type, xmin and ymin are looked
 * up once per opened query and cleared whenever sqlQueryOpen runs. Geometry is read as a binary
 * chunk, converted by GisCreateShapeFromGDO and copied into reusable point, multipoint, arc or
 * polygon members. sqlConnect must run before any query, table or transaction call, and
 * sqlDisconnect closes the query and both table slots before releasing the shared connection.
 */
using cs = Elrevia.Delphi.cs;
#pragma warning disable 1591

using System;
using System.IO;

using Elrevia.Vcl.Units;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;

namespace    LorlaRel.NDK
{
    //##############################################################################
    #region TGIS_LayerSqlGmAdo

    /// <summary>
    ///   Class for ADO based SQL Layers.
    /// </summary>
    public class TGIS_LayerSqlGmAdo : TGIS_LayerSqlGmAbstract
    {
        //==============================================================================
        // private

        internal Elrevia.Vcl._Connection   oConnection   ;
        /// <summary>
        /// Recordset for the current read query; sqlQueryClose swaps it for a fresh unopened
        /// recordset instead of setting it to null, so State can be tested at any time.
        /// </summary>
        internal Elrevia.Vcl._Recordset    oQuery        ;
        /// <summary>
        /// Bound fields indexed by the field's ordinal position in oQuery.Fields, as returned by
        /// bindFieldInternal; slots that were never bound keep a null Name and Field.
        /// </summary>
        internal TBindedField[]            bindedFields  ;
        /// <summary>
        /// Text of the last query opened, compared by sqlQueryOpen to decide whether the open
        /// recordset can be rewound instead of reopened.
        /// </summary>
        internal string                    sCurrQuery    ;
        /// <summary>
        /// Last geometry blob read from the query, or a Null variant when the geometry field was
        /// empty.
        /// </summary>
        internal object                    vCURRSHA      ;
        /// <summary>
        /// Cached uid field of the current query; filled lazily by sqlQueryGetGEOUID and reset by
        /// sqlQueryOpen because the Field object belongs to one recordset.
        /// </summary>
        internal Elrevia.Vcl.Field         fCURRID       ;
        /// <summary>
        /// Cached shape-type field, filled on the first sqlQueryGetSHAPETYPE call after a query is
        /// opened.
        /// </summary>
        internal Elrevia.Vcl.Field         fCURRSHAT     ;
        /// <summary>
        /// Cached xmin field, filled on the first sqlQueryGetXMIN call after a query is opened.
        /// </summary>
        internal Elrevia.Vcl.Field         fCURRXMIN     ;
        /// <summary>
        /// Cached ymin field, filled on the first sqlQueryGetYMIN call after a query is opened.
        /// </summary>
        internal Elrevia.Vcl.Field         fCURRYMIN     ;
        /// <summary>
        /// Cached geometry field, resolved by name on the first sqlQueryGetGeometry call after a
        /// query is opened.
        /// </summary>
        internal Elrevia.Vcl.Field         fCURRSHA      ;
        /// <summary>
        /// Two table recordset slots addressed by the _id argument of the table methods, so valid
        /// ids are 0 and 1 only.
        /// </summary>
        internal Elrevia.Vcl._Recordset[]  oTable        = new Elrevia.Vcl._Recordset[2] ;

        //==============================================================================
        // public

        /// <summary>
        ///   Create an instance.
        /// </summary>
        public TGIS_LayerSqlGmAdo() : base()
        {
            // The connection is created later by sqlConnect; only the recordsets are created here.
            int i ;

            oConnection = null ;
            // An unopened recordset is created up front so that sqlQueryOpen and sqlQueryEof can
            // read State before any query has run.
            oQuery = Elrevia.Vcl.CoRecordset._Create( Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance ) ;

            // Both table slots get unopened recordsets so that sqlTableClose, called from
            // sqlDisconnect, finds a non-null object in each slot.
            for ( i = 0; i < 2; i++ )
                oTable[i] = Elrevia.Vcl.CoRecordset._Create( Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance ) ;
        }

        #region MetaClass

        /// <exclude/>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class MetaClass : TGIS_LayerSqlGmAbstract.MetaClass
        {
            /// <exclude/>
            public static MetaClass Instance   ;

            /// <exclude/>
            public MetaClass() : base()
            {
                // Links this metaclass to the concrete layer type and to the abstract SQL layer's
                // metaclass as its parent.
                FInstanceTypeHandle = typeof( TGIS_LayerSqlGmAdo ).TypeHandle;
                FClassParent        = TGIS_LayerSqlGmAbstract.MetaClass.Instance;
            }

            static MetaClass()
            {
                // The static constructor builds the single Instance before the class's static
                // members are first used.
                Instance = new MetaClass();
            }

            /// <inheritdoc/>
            override public Object akz
            (
            ) {
                object _rtobject;
                // Returns a new layer built with the parameterless constructor, so the layer
                // starts with no connection and closed recordsets.
                _rtobject = new TGIS_LayerSqlGmAdo () ;
                return _rtobject;
            }
        }
        #endregion

            //==============================================================================
            // SQL Methods imported from TGIS_LayerSqlGmAbstract descendant

        #region Protected
            /// <inheritdoc/>
            protected internal override void sqlConnect(
             )
            {
                // Disconnecting first means a repeated connect closes any open query and table
                // recordsets and releases the previous shared connection before a new one is
                // taken.
                sqlDisconnect();

                // The connection string is read from the layer parameter named by the given key;
                // user and password are passed as empty strings.
                oConnection =
                        GisSharedConnections.SharedConnections.OpenADO(
                        this[cs.akt("QQBEAE8A")], "", "", 0 // does not support VarByRef
                        );

                // In ADO, CursorLocation 2 is adUseServer and 3 is adUseClient. The choice applies
                // to recordsets opened on this connection afterwards.
                if ( options.ServerCursor )
                    oConnection.CursorLocation = 2;
                else
                    oConnection.CursorLocation = 3;
            }

            /// <inheritdoc/>
            protected internal override void sqlDisconnect(
             )
            {
                int i;

                // The query and both table slots are closed before the connection is released,
                // because the recordsets are opened on this connection.
                sqlQueryClose();

                for( i = 0; i < 2; i++ )
                    sqlTableClose( i ) ;

                // After the shared connection is handed back, the reference is cleared, so a
                // transaction or exec call needs another sqlConnect first.
                GisSharedConnections.SharedConnections.CloseADO( oConnection );
                oConnection = null ;
            }

            /// <inheritdoc/>
            protected internal override void sqlTransactStart(
             )
            {
                // Uses oConnection directly, which sqlConnect sets, so this must follow a
                // successful connect.
                oConnection.BeginTrans();
            }

            /// <inheritdoc/>
            protected internal override void sqlTransactCommit(
             )
            {
                // Commits the transaction started by sqlTransactStart on the same connection.
                oConnection.CommitTrans();
            }

            /// <inheritdoc/>
            protected internal override void sqlExec(
                string _command
             )
            {
                object param ;

                // A null or empty command is skipped. The records-affected output is discarded,
                // and options 0 leave the command type to ADO.
                if ( !string.IsNullOrEmpty( _command ) )
                    oConnection.Execute(    _command,
                                            out param,
                                            0
                                           ) ;
            }

            /// <inheritdoc/>
            protected internal override void sqlQueryOpen(
                string _query
            )
            {
                string fquery;

                // The @ prefix only escapes the identifier, so fquery holds exactly the same text
                // as _query.
                fquery = @_query ;

                // When a query is already open, the same text is reused by rewinding: for example,
                // opening "A" twice rewinds, while opening "B" after "A" closes and reopens. If
                // the rewind throws, the query is closed so that the check below opens it again.
                if ( oQuery.State != 0 ) {
                    if ( sCurrQuery == fquery ) {
                        try {
                            // MoveFirst is only called when BOF is zero, that is, when the cursor
                            // is not already before the first record.
                            if ( oQuery.BOF == 0 )
                                oQuery.MoveFirst() ;
                        } catch( Exception ) {
                            sqlQueryClose();
                        }
                    }
                    else
                        sqlQueryClose();
                }

                // Opens only when closed, with CursorType 3 (adOpenStatic), LockType 1
                // (adLockReadOnly) and options 0.
                if ( oQuery.State == 0 )
                    oQuery.Open( _query, oConnection, 3, 1, 0 ) ;

                // The text is stored even when the recordset was reused, so the next call compares
                // against this query.
                sCurrQuery = fquery ;

                // The cached Field objects are cleared on every open, including reuse. They are
                // looked up again on first access, because a reopened query uses a new recordset.
                fCURRID   = null ;
                fCURRSHAT = null ;
                fCURRXMIN = null ;
                fCURRYMIN = null ;
                fCURRSHA  = null ;
            }
        
            /// <inheritdoc/>
            protected internal override void sqlQueryClose(
             )
            {
                if ( ( oQuery != null ) && ( oQuery.State != 0 ) )
                    oQuery.Close();

                // A fresh unopened recordset replaces the old one, so oQuery is never null. Field
                // objects cached from the old recordset are only cleared on the next sqlQueryOpen.
                oQuery = Elrevia.Vcl.CoRecordset._Create( Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance ) ;
            }

            /// <inheritdoc/>
            protected internal override void sqlQueryMoveFirst(
             )
            {
                oQuery.MoveFirst();
            }

            /// <inheritdoc/>
            protected internal override void sqlQueryMoveNext(
             )
            {
                oQuery.MoveNext();
            }

            /// <inheritdoc/>
            protected internal override bool sqlQueryEof(
             )
            {
                bool _result ;

                // A closed query counts as end of data, so read loops stop without touching the
                // cursor.
                _result = ( oQuery.State == 0 ) ;

                if ( !_result )
                    _result = ( oQuery.EOF != 0 ) ;

                return _result ;
            }
        #endregion

        #region Protected
            /// <inheritdoc/>
            protected internal override void sqlQueryGetGeometry(
                int _uid,
                TGIS_ShapeType _shapetype
             )
            {
                TGIS_Shape _shape ;
                int _size ;

                // Cleared first, so every early return or unsupported geometry leaves currShape
                // null.
                currShape = null ;

                // The geometry field is resolved once per query. Names are first compared
                // case-insensitively with getCmdGEOMETRY(0). If none matches, Abort raises an
                // exception whose handler looks up getCmdGEOMETRY(1) by name, and that lookup
                // throws if the field is also absent.
                if ( fCURRSHA == null ) {
                    try
                    {
                        string _cmd ;
                        int _i;

                        _cmd = getCmdGEOMETRY( 0 ) ;

                        for ( _i = 0; _i <= oQuery.Fields.Count - 1; _i++ ) {
                            if ( SysUtils.CompareText(
                                oQuery.Fields[_i].Name,
                                _cmd
                            ) == 0 ) {
                                fCURRSHA = oQuery.Fields[_i] ;
                                break ;
                            }
                        }

                        // Abort is used only to jump to the fallback lookup in the catch block.
                        if ( fCURRSHA == null ) SysUtils.Abort();
                    }
                    catch( Exception ) {
                        string _cmd ;

                        _cmd = getCmdGEOMETRY( 1 ) ;

                        fCURRSHA =
                            oQuery.Fields[_cmd];
                    }
                }

                // ActualSize is the stored byte count of the current row's value, so the whole
                // blob is read in one GetChunk. A size of zero or less yields Null, and the method
                // returns with no shape.
                _size = fCURRSHA.ActualSize ;
                if ( _size > 0 )
                    vCURRSHA = fCURRSHA.GetChunk( _size ) ;
                else
                    vCURRSHA = Variants.Null() ;

                if ( Variants.VarIsNull( vCURRSHA ) )
                    return ;

                // If the conversion throws, the assignment never completes, so _shape stays null
                // and the switch below is skipped.
                _shape = null;
                try
                {
                    _shape = GisLayerVector.GisCreateShapeFromGDO(
                                        vCURRSHA,
                                        null,
                                        null,
                                        false,
                                        0,
                                        this
                                     );
                }
                catch( Exception ) {
                    object obj1 = _shape;
                    GisDefs.FreeObject(ref obj1);
                    _shape = obj1 as TGIS_Shape;
                }

                if ( _shape != null ) {
                    // Each supported type is copied into its reusable member through Recreate with
                    // the row's _uid. The temporary shape is then freed, so currShape always
                    // points at a layer-owned object. Any other shape type leaves currShape null.
                    switch ( _shape.ShapeType ) {
                        case TGIS_ShapeType.gisShapeTypePoint    :
                            {
                                // The point member is rebuilt from the temporary shape before that
                                // shape is released.
                                currPoint.Recreate(
                                        _shape,
                                        null,
                                        true,
                                        _uid,
                                        this
                                     ) ;
                                object obj1 = _shape;
                                GisDefs.FreeObject(ref obj1);
                                _shape = obj1 as TGIS_Shape;
                                currShape = currPoint ;
                                break ;
                            }
                        case TGIS_ShapeType.gisShapeTypeMultiPoint :
                            {
                                // Multipoint data is rebuilt into the layer's reusable multipoint
                                // object.
                                currMultipoint.Recreate(
                                        _shape,
                                        null,
                                        true,
                                        _uid,
                                        this
                                     ) ;
                                object obj1 = _shape;
                                GisDefs.FreeObject(ref obj1);
                                _shape = obj1 as TGIS_Shape;
                                currShape = currMultipoint ;
                                break ;
                            }
                        case TGIS_ShapeType.gisShapeTypeArc      :
                            {
                                // Arc data is rebuilt into the layer's reusable arc object.
                                currArc.Recreate(
                                        _shape,
                                        null,
                                        true,
                                        _uid,
                                        this
                                     ) ;
                                object obj1 = _shape;
                                GisDefs.FreeObject(ref obj1);
                                _shape = obj1 as TGIS_Shape;
                                currShape = currArc ;
                                break ;
                            }
                        case TGIS_ShapeType.gisShapeTypePolygon   :
                            {
                                // Polygon data is rebuilt into the layer's reusable polygon
                                // object.
                                currPolygon.Recreate(
                                        _shape,
                                        null,
                                        true,
                                        _uid,
                                        this
                                     ) ;
                                object obj1 = _shape;
                                GisDefs.FreeObject(ref obj1);
                                _shape = obj1 as TGIS_Shape;
                                currShape = currPolygon ;
                                break ;
                            }
                        default                      :
                            {
                                currShape = null ;
                                break ;
                            }
                    }
                }
            }
        
            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetField(
                string _name
            )
            {
                object _result;

                try
                {
                    // The value is converted from iCodePage to iOutCodePage. A missing field or a
                    // conversion error returns Unassigned instead of throwing.
                    _result = GisDefs.ConvertADOFieldCP(
                        oQuery.Fields[_name],
                        iCodePage,
                        iOutCodePage
                        ) ;
                }
                catch( Exception ) {
                    _result = Variants.Unassigned();
                }

                return _result ;
            }

            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetFieldById(
                int _id
             )
            {
                object _result;

                try
                {
                    // Same as sqlQueryGetField, but the field is addressed by its ordinal position
                    // in the current query.
                    _result = GisDefs.ConvertADOFieldCP(
                        oQuery.Fields[_id],
                        iCodePage,
                        iOutCodePage
                        ) ;
                }
                catch( Exception ) {
                    _result = Variants.Unassigned();
                }

                return _result ;
            }

            /// <inheritdoc/>
            protected internal override string sqlQueryNameGEOUID(
                 )
            {
                int i;
                Elrevia.Vcl.Field _fuid;

                // A negative fixGEOUID means the uid column variant is still undecided. The first
                // call tries variant 0 with a case-insensitive name match and, failing that, falls
                // back to variant 1 through the exception path. The choice is stored so later
                // calls skip the search; it is not reset here when a new query opens.
                if ( fixGEOUID < 0 ) {
                    try
                    {
                        string _cmd ;

                        _cmd = getCmdGEOUID( 0 );

                        _fuid = null ;
                        for ( i = 0; i <= oQuery.Fields.Count - 1; i++ ) {
                            if ( SysUtils.CompareText(
                                oQuery.Fields[i].Name,
                                _cmd
                            ) == 0 ) {
                                _fuid = oQuery.Fields[i] ;
                                break;
                            }
                        }

                        // Abort raises an exception only to reach the variant-1 fallback.
                        if ( _fuid == null ) SysUtils.Abort();

                        fixGEOUID = 0 ;

                        return _cmd ;
                    }
                    catch( Exception ) {
                        string _cmd ;
                        _cmd = getCmdGEOUID( 1 );

                        // If the variant-1 name is also absent, this lookup throws out of the
                        // method and fixGEOUID stays negative.
                        _fuid = oQuery.Fields[_cmd];

                        fixGEOUID = 1 ;

                        return _cmd;
                    }
                }
                else
                    return getCmdGEOUID( fixGEOUID );
            }

            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetGEOUID(
             )
            {
                object _result;

                try
                {
                    // The uid field is resolved through sqlQueryNameGEOUID once per query and then
                    // reused for every row.
                    if ( fCURRID == null )
                        fCURRID = oQuery.Fields[sqlQueryNameGEOUID()];

                    _result = GisDefs.ConvertADOFieldCP(
                        fCURRID,
                        iCodePage,
                        iOutCodePage
                    ) ;
                }
                catch( Exception ) {
                    // Any lookup or conversion error yields -1 as an sbyte variant instead of an
                    // exception.
                    _result = (sbyte) -1;
                }

                return _result ;
            }

            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetSHAPETYPE(
             )
            {
                // The field is cached per query. There is no exception handler, so a query without
                // the shape-type column throws here.
                if ( fCURRSHAT == null )
                    fCURRSHAT = oQuery.Fields[getCmdSHAPETYPE()];

                // Read through ConvertVar without code-page conversion, unlike the uid and
                // attribute readers.
                return GisDefs.ConvertVar( fCURRSHAT.Value ) ;
            }

            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetXMIN(
             )
            {
                // The xmin field is looked up by getCmdXMIN once per query and throws if absent.
                if ( fCURRXMIN == null )
                    fCURRXMIN = oQuery.Fields[getCmdXMIN()];

                return GisDefs.ConvertVar( fCURRXMIN.Value ) ;
            }

            /// <inheritdoc/>
            [return: Elrevia.Vcl.Variant]
            protected internal override object sqlQueryGetYMIN(
             )
            {
                // The ymin field is looked up by getCmdYMIN once per query and throws if absent.
                if ( fCURRYMIN == null )
                    fCURRYMIN = oQuery.Fields[getCmdYMIN()];

                return GisDefs.ConvertVar( fCURRYMIN.Value ) ;
            }

            /// <inheritdoc/>
            protected internal override void sqlQueryStructure(
                string _uidname
            )
            {
                int i;
                // Maps each query column to a layer field by its ADO type. Small ints get width 5,
                // ints 10, tiny ints 3 and big ints 20. Fixed and variable strings keep
                // DefinedSize, long strings get 1999, and float, numeric, boolean and date types
                // get width 0. Columns of any other type are not added.
                for( i = 0; i <= ( oQuery.Fields.Count - 1 ); i++ ) {
                    string _name ;
                    _name = oQuery.Fields[i].Name;

                    // The signed and unsigned variants of each integer size share one case and the
                    // same width.
                    switch( oQuery.Fields[i].Type_ ) {
                        case (int) DataTypeEnum.adSmallInt :
                        case (int) DataTypeEnum.adUnsignedSmallInt :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeNumber,
                                        5,
                                        0,
                                        true,
                                        0
                                );

                                break;
                             }
                        case (int) DataTypeEnum.adInteger :
                        case (int) DataTypeEnum.adUnsignedInt :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeNumber,
                                        10,
                                        0,
                                        true,
                                        0
                                        );

                                break;
                             }
                        case (int) DataTypeEnum.adTinyInt :
                        case (int) DataTypeEnum.adUnsignedTinyInt :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeNumber,
                                        3,
                                        0,
                                        true,
                                        0
                                        );

                                break;
                             }
                        case (int) DataTypeEnum.adBigInt :
                        case (int) DataTypeEnum.adUnsignedBigInt :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeNumber,
                                        20,
                                        0,
                                        true,
                                        0
                                        );

                                break;
                             }
                        case (int) DataTypeEnum.adSingle :
                        case (int) DataTypeEnum.adDouble :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeFloat,
                                        0,
                                        0,
                                        true,
                                        0
                                        );
                                break;
                             }

                        case (int) DataTypeEnum.adChar :
                        case (int) DataTypeEnum.adWChar :
                        case (int) DataTypeEnum.adVarChar :
                        case (int) DataTypeEnum.adVarWChar :
                             {
                                // String width comes from the column's DefinedSize, so a
                                // varchar(50) column becomes a 50-character string field.
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeString,
                                        oQuery.Fields[i].DefinedSize,
                                        0,
                                        true,
                                        0
                                        );

                                break;
                             }
                        case (int) DataTypeEnum.adLongVarChar :
                        case (int) DataTypeEnum.adLongVarWChar :
                            {
                                // Long text columns are given a fixed width of 1999 characters.
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeString,
                                        2000 - 1,
                                        0,
                                        true,
                                        0
                                        );
                                break;
                            }
                        case (int) DataTypeEnum.adBoolean :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeBoolean,
                                        0,
                                        0,
                                        true,
                                        0
                                        );
                                break;
                             }
                        case (int) DataTypeEnum.adDate :
                        case (int) DataTypeEnum.adDBDate :
                        case (int) DataTypeEnum.adDBTime :
                        case (int) DataTypeEnum.adDBTimeStamp :
                             {
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeDate,
                                        0,
                                        0,
                                        true,
                                        0
                                        );
                                break;
                             }
                        case (int) DataTypeEnum.adNumeric :
                             {
                                // Numeric columns are mapped to float regardless of their scale.
                                AddFieldInternal(
                                        _name,
                                        TGIS_FieldType.gisFieldTypeFloat,
                                        0,
                                        0,
                                        true,
                                        0
                                        );
                                break;
                             }
                        default          : break;
                    }
                }
            }
        #endregion

            #region Table Methods
                /// <inheritdoc/>
                protected internal override void sqlTableAppend(
                    int _id,
                    string _table
                 )
                {
                    // A closed slot is opened with a select filtered by prepareFilterUid(-1),
                    // using a dynamic cursor and optimistic locking. An already open slot is
                    // requeried only when options.Requery is set.
                    if ( oTable[_id].State == 0 )
                        oTable[_id].Open(
                            prepareSelectCommand( _table, prepareFilterUid( -1 ) ),
                            oConnection,
                            /* adOpenDynamic */ 2,
                            3,      // adLockOptimistic
                            0
                            );
                    else
                        if ( options.Requery )
                            oTable[_id].Requery(-1);

                    // AddNew starts a new record. The values set afterwards by sqlTableSetField
                    // and sqlTableSetGeometry are stored only when sqlTablePost calls Update.
                    oTable[_id].AddNew(
                        GisUtils.EmptyParam,
                        GisUtils.EmptyParam
                    );
                }

                /// <inheritdoc/>
                protected internal override void sqlTableOpenRead(
                    int _id,
                    string _table,
                    string _filter
                 )
                {
                    // Opens the slot for reading rows that match _filter, with a static cursor and
                    // read-only lock.
                    oTable[_id].Open(
                        prepareSelectCommand( _table, _filter ),
                        oConnection,
                        /* adOpenStatic */3,
                        1,      // adLockReadOnly
                        0
                        ) ;
                }

                /// <inheritdoc/>
                protected internal override void sqlTableOpenWrite(
                    int _id,
                    string _table,
                    string _uidCol,
                    int _uidVal
                 )
                {
                    // Closing first cancels any pending edit in the slot and lets the recordset be
                    // opened again, this time only on the row whose uid matches _uidVal.
                    sqlTableClose( _id ) ;

                    oTable[_id ].Open(
                        prepareSelectCommand( _table, prepareFilterUid( _uidVal ) ),
                        oConnection,
                        /* adOpenDynamic */2,
                        3,      // adLockOptimistic
                        0
                        ) ;
                }

                /// <inheritdoc/>
                protected internal override void sqlTablePost(
                    int _id
                 )
                {
                    // Update stores the record started by AddNew, or the edited current row, using
                    // the current field values.
                    oTable[_id].Update(
                        GisUtils.EmptyParam,
                        GisUtils.EmptyParam
                    );
                }

                /// <inheritdoc/>
                protected internal override void sqlTableClose(
                        int _id
                 )
                {
                    if ( (  oTable[_id] != null ) && ( oTable[_id].State != 0 ) ) {
                        // When the cursor is on a record (neither BOF nor EOF), pending changes
                        // are cancelled. Anything not posted through sqlTablePost is discarded on
                        // close.
                        if ( ( oTable[_id].BOF == 0 ) && ( oTable[_id].EOF == 0 ) )
                            oTable[_id].CancelUpdate();
                        oTable[_id].Close() ;
                    }

                    // The slot always receives a fresh unopened recordset, so later State checks
                    // and Open calls never meet null.
                    oTable[_id] = Elrevia.Vcl.CoRecordset._Create( Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance ) ;
                }

                /// <inheritdoc/>
                [return: Elrevia.Vcl.Variant]
                protected internal override object sqlTableGetField(
                        int _id,
                        string _name
                 )
                {
                    object _result;
                    Elrevia.Vcl.Field _f ;

                    _f = oTable[_id].Fields[_name];
                    // Numeric and integer columns are returned as double, so an adInteger value of
                    // 42 comes back as 42.0. Every other type goes through ConvertVar unchanged.
                    if( _f.Type_ == (int) DataTypeEnum.adNumeric )
                    {
                        if ( _f.NumericScale == 0 )
                        {
                            try
                            {
                                _result = Convert.ToDouble( GisDefs.ConvertVar(
                                    _f.Value
                                ) );
                            }
                            catch( Exception ) {
                                _result = Convert.ToDouble( GisDefs.ConvertVar(
                                    _f.Value
                                ) );
                            }
                        }
                        else
                            _result = Convert.ToDouble( GisDefs.ConvertVar(
                                _f.Value
                            ) );
                    }
                    else
                        if ( _f.Type_ == (int) DataTypeEnum.adInteger )
                            _result = Convert.ToDouble( GisDefs.ConvertVar(
                                _f.Value
                            ) );
                    else
                            _result = GisDefs.ConvertVar( _f.Value );

                    return _result;
                }

                /// <inheritdoc/>
                protected internal override void sqlTableSetGeometry(
                    int _id,
                    string _name,
                    TGIS_Shape _shp
                )
                {
                    object _data = null;
                    // The shape is exported to a binary value, which is written into the named
                    // field with AppendChunk.
                    _shp.ExportToGDO(ref _data);
                    oTable[_id].Fields[_name].AppendChunk(
                        _data
                    );
                }

                /// <inheritdoc/>
                protected internal override void sqlTableSetField(
                    int _id,
                    string _name,
                    [Elrevia.Vcl.Variant] object _val
                 )
                {
                    int maxfldlen;
                    int vtype;

                    // The column's DefinedSize is read once so string values can be limited to it.
                    maxfldlen = oTable[_id].Fields[_name].DefinedSize;
                    vtype = Variants.VarType( _val ) ;

                    switch( vtype )
                    {
                        case 0 : // varEmpty
                        case 1 : // varNull
                                 {
                                    // An empty or null value is written as Null. If the column
                                    // rejects Null, an empty string is written instead.
                                    try
                                    {
                                        oTable[_id].Fields[_name].Value =
                                            GisDefs.ConvertVar( Variants.Null() ) ;
                                    }
                                    catch( Exception ) {
                                        oTable[_id].Fields[_name].Value =
                                            GisDefs.ConvertVar( "" ) ;
                                    }
                                    break ;
                                 }
                        case 8 : // varOleStr
                                 {
                                    // String values are passed through bdn from position 1 with
                                    // the column's DefinedSize before assignment.
                                    oTable[_id].Fields[_name].Value =
                                        GisDefs.ConvertVar( Elrevia.Delphi.Units.System.bdn( (string) _val, 1, maxfldlen ) ) ;
                                    break ;
                                 }
                        case 11 : // varBoolean
                                 {
                                    // A boolean goes unchanged into a true boolean column. For
                                    // other column types it is written as one of two text
                                    // constants, chosen by the value, and copyText with -1 returns
                                    // them unchanged.
                                    if ( oTable[_id].Fields[_name].Type_ == (int) DataTypeEnum.adBoolean )
                                        oTable[_id].Fields[_name].Value =
                                            GisDefs.ConvertVar( _val ) ;
                                    else if ( Convert.ToBoolean( _val ) )
                                        oTable[_id].Fields[_name].Value =
                                            GisDefs.ConvertVar( copyText( cs.akt("WQA="), -1 ) ) ;
                                    else
                                        oTable[_id].Fields[_name].Value =
                                            GisDefs.ConvertVar( copyText( cs.akt("TgA="), -1 ) ) ;

                                    break ;
                                 }
                        default              :
                                 {
                                    // Every other variant type is converted with ConvertVar and
                                    // assigned directly.
                                    oTable[_id].Fields[_name].Value =
                                        GisDefs.ConvertVar( _val ) ;
                                    break ;
                                 }
                    }
                }

                /// <inheritdoc/>
                protected internal override bool sqlTableEof(
                    int _id
                 )
                {
                    bool _result ;

                    // A closed slot counts as end of data.
                    _result = !( oTable[_id].State != 0 );

                    if ( !_result ){
                        _result = ( oTable[_id].EOF != 0 );
                        // Reaching EOF also closes the slot. Later calls therefore return true
                        // through the closed-state check, and the slot is ready to be reopened.
                        if ( _result ) sqlTableClose( _id ) ;
                    }

                    return _result ;
                }
            #endregion

            #region Binded methods

                /// <exclude/>
                [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
                internal struct TBindedField {
                    /// <exclude/>
                    public Elrevia.Vcl.Field Field;
                    /// <exclude/>
                    public string Name;
                }

                /// <inheritdoc/>
                protected internal override int bindFieldInternal(
                        string _field
                )
                {
                    int i ;
                    int _result ;
                    int _length ;
                    Elrevia.Vcl.Field bindedField;

                    // The result is the case-insensitive position of the field in the current
                    // query, or -1 when the name is absent; in that case nothing is stored.
                    _result = -1;

                    for (i = 0; i < oQuery.Fields.Count; i++)
                        if ( SysUtils.CompareText(
                            oQuery.Fields[i].Name,
                            _field
                           ) == 0 ) {
                            _result = i;
                            break;
                        }

                    // The field object is fetched again by name, now that the column is known to
                    // exist.
                    if ( _result >= 0 )
                        bindedField = oQuery.Fields[_field];
                    else
                        bindedField = null ;

                    if ( bindedField != null ) {
                        _length = ( bindedFields != null ) ? bindedFields.Length : 0 ;
                        // The array is grown so that index _result fits. With length 0 and _result
                        // 3 it becomes 4; with length 5 and _result 3 it stays as is. Positions
                        // skipped over keep null entries.
                        if ( _length - 1 < _result + 1 )
                            Array.Resize( ref bindedFields, _result + 1 );
                        bindedFields[_result].Field = bindedField ;
                        bindedFields[_result].Name = bindedField.Name;
                    }

                    return _result;
                }

                /// <inheritdoc/>
                [return: Elrevia.Vcl.Variant]
                protected internal override object getBindedFieldInternal(
                    object _shape,
                    int _field
                 )
                {
                    TGIS_Shape lshape ;
                    object _result;

                    // A non-shape argument, or an index outside the bound range, returns
                    // Unassigned.
                    lshape = _shape as TGIS_Shape;
                    _result = Variants.Unassigned();

                    if ( lshape != null ) {
                        // For editable shapes, a true result from macroFetchRecord triggers a
                        // rebind of the Field objects to the current query.
                        if ( lshape.IsEditable )
                            if ( macroFetchRecord( lshape.Uid ))
                                rebindFields(this);

                        // When the current shape is not the requested uid, GetShape loads it. A
                        // rebind follows because sqlQueryClose replaces oQuery, so stored Field
                        // objects may belong to a discarded recordset.
                        if ( currShape == null || currShape.Uid != lshape.Uid )
                        {
                            currShape = GetShape( lshape.Uid ) ;
                            rebindFields(this);
                        }
                        // The upper bound is the array length minus one. An absent array gives -1,
                        // so every index is rejected.
                        if ((_field >= 0) && (_field <= ((bindedFields != null) ? bindedFields.Length : 0) - 1))
                        {
                            // Values are converted with iJoinCodePage, not with iCodePage as in
                            // the plain field readers.
                            if ( bindedFields[_field].Field != null )
                                _result = GisDefs.ConvertADOFieldCP( bindedFields[_field].Field, iJoinCodePage, iOutCodePage );
                        }
                    }

                    return _result;
                }

                private static void rebindFields(
                    TGIS_LayerSqlGmAdo _layer
                )
                {
                    int i ;
                    int _count ;

                    if ( _layer.bindedFields == null )
                        _count = 0 ;
                    else
                        _count = _layer.bindedFields.Length ;

                    // Entries with an empty Name were never bound and are skipped. The others are
                    // looked up by name in the current oQuery, which throws if the column is no
                    // longer present.
                    for ( i = 0; i < _count; i++ )
                        if ( !string.IsNullOrEmpty( _layer.bindedFields[i].Name ) )
                            _layer.bindedFields[i].Field =
                                _layer.oQuery.Fields[_layer.bindedFields[i].Name];
                }
            #endregion

            /// <inheritdoc/>
            override public void Dispose(
                )
            {
                // The flag makes repeated Dispose calls do nothing. The connection and recordsets
                // are released before the base layer is disposed.
                if ( !Disposed_ )
                {
                    sqlDisconnect();
                    base.Dispose();
                    Disposed_ = true;
                }
            }

        #region Protected methods

            /// <exclude/>
            public override void Build(
                string _path,
                TGIS_Extent _extent,
                TGIS_ShapeType _type
             )
            {
                string tpath, fname, tblname;
                TGIS_Ini iniFile;

                tpath = null ;
                // The outer finally makes base.Build run on every path, including the early
                // returns below.
                try {
                    // A new configuration is prepared only when GetSQLParamFromPath returns 1 and
                    // yields no parameter text.
                    if ( GisDefs.GetSQLParamFromPath( _path, cs.akt(""), ref tpath ) == 1 ) {
                        if ( !string.IsNullOrEmpty( tpath ) ) return ;
                        tpath = GisDefs.GetPathAbsolute( "", _path ) ;
                        // An existing file at the absolute path means the layer already exists, so
                        // nothing is written.
                        if ( System.IO.File.Exists( tpath ) ) return ; // this is not new layer

                        // The table name comes from the layer Name, or else from the file name of
                        // _path without its extension, and is then canonicalised for SQL.
                        tblname = Name ;
                        if ( string.IsNullOrEmpty( tblname ) )
                            tblname = GisDefs.GetFileName( GisDefs.GetPathNoExt( _path )) ;

                        tblname = GisDefs.CanonicalSQLName( tblname, cs.akt("TgBBAE0ARQA=") ) ;

                        // A database file named GIS.MDB is created in the folder of the resolved
                        // path, and the returned file name is recorded in the configuration below.
                        fname = GisDefs.CreateMSJET( GisDefs.GetFilePath( tpath ) + cs.akt("XAA=") + "GIS.MDB" ) ;

                        // The layer configuration is written to _path as an ini file: a section,
                        // then entries for the table name, dialect and ADO connection.
                        iniFile = new TGIS_Ini( null, _path ) ;
                        try
                        {
                            iniFile.Section = cs.akt("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==");
                            iniFile.WriteString( "", "");
                            iniFile.WriteString( cs.akt("URL"), tblname);
                            iniFile.WriteString( cs.akt("RABpAGEAbABlAGMAdAA="), cs.akt("TQBTAEoARQBUAA=="));
                            iniFile.WriteString( cs.akt("QQBEAE8A"), fname);
                        }
                        finally
                        {
                            // Save and Free run in finally, so the ini file is written and
                            // released even if one of the writes throws.
                            iniFile.Save();
                            iniFile.Free();
                        }
                    }
                }
                finally
                {
                    base.Build(_path, _extent, _type);
                }
            }
        #endregion

            private static string copyText(
                string _text,
                int _count = -1
            )
            {
                string _result ;

                // A negative count returns the text unchanged. A count of zero or more passes the
                // text to bdn with start position 1 and that count.
                if ( _count >= 0 )
                    _result = Elrevia.Delphi.Units.System.bdn( _text, 1, _count ) ;
                else
                    _result = _text ;

                return _result ;
            }
    }
    #endregion
}
