namespace LorlaRel.NDK.Units
{
    using System ;
    using System.Runtime.InteropServices ;
    using System.Security ;
    using Elrevia.Delphi ;
    using Elrevia.Delphi.Units ;
    using Elrevia.Vcl ;
    using Elrevia.Vcl.Units ;
    
    /// <summary>
    ///   Class for accessing SDO Layers.
    /// </summary>
    public sealed class GisLayerSqlSdoOci
    {
        /// <summary>
        /// Forty-seven pointer-sized slots, numbered 01 through 47. Being static, they are shared
        /// by every instance handle that Initialize returns rather than kept per connection. Each
        /// holds zero, the nint default, until it is assigned.
        /// </summary>
        internal static nint OciFunctionHandle01 ;
        internal static nint OciFunctionHandle02 ;
        internal static nint OciFunctionHandle03 ;
        internal static nint OciFunctionHandle04 ;
        internal static nint OciFunctionHandle05 ;
        internal static nint OciFunctionHandle06 ;
        internal static nint OciFunctionHandle07 ;
        internal static nint OciFunctionHandle08 ;
        internal static nint OciFunctionHandle09 ;
        internal static nint OciFunctionHandle10 ;
        internal static nint OciFunctionHandle11 ;
        internal static nint OciFunctionHandle12 ;
        internal static nint OciFunctionHandle13 ;
        internal static nint OciFunctionHandle14 ;
        internal static nint OciFunctionHandle15 ;
        internal static nint OciFunctionHandle16 ;
        internal static nint OciFunctionHandle17 ;
        internal static nint OciFunctionHandle18 ;
        internal static nint OciFunctionHandle19 ;
        internal static nint OciFunctionHandle20 ;
        internal static nint OciFunctionHandle21 ;
        internal static nint OciFunctionHandle22 ;
        internal static nint OciFunctionHandle23 ;
        internal static nint OciFunctionHandle24 ;
        internal static nint OciFunctionHandle25 ;
        internal static nint OciFunctionHandle26 ;
        internal static nint OciFunctionHandle27 ;
        internal static nint OciFunctionHandle28 ;
        internal static nint OciFunctionHandle29 ;
        internal static nint OciFunctionHandle30 ;
        internal static nint OciFunctionHandle31 ;
        internal static nint OciFunctionHandle32 ;
        internal static nint OciFunctionHandle33 ;
        internal static nint OciFunctionHandle34 ;
        internal static nint OciFunctionHandle35 ;
        internal static nint OciFunctionHandle36 ;
        internal static nint OciFunctionHandle37 ;
        internal static nint OciFunctionHandle38 ;
        internal static nint OciFunctionHandle39 ;
        internal static nint OciFunctionHandle40 ;
        internal static nint OciFunctionHandle41 ;
        internal static nint OciFunctionHandle42 ;
        internal static nint OciFunctionHandle43 ;
        internal static nint OciFunctionHandle44 ;
        internal static nint OciFunctionHandle45 ;
        internal static nint OciFunctionHandle46 ;
        internal static nint OciFunctionHandle47 ;
        
        /// <summary>
        ///   Global version.
        /// </summary>
        /// <returns>
        ///   version (5.xx+)
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_getVersion")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern double GetVersion() ;
        
        /// <summary>
        ///   Initialize Oci instance..
        /// </summary>
        /// <param name="path">
        ///   (API8+) OCI.dll (header file) path.
        /// </param>
        /// <returns>
        ///   (API8+) instance handle
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_Initialize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern nint Initialize(
            string path
            );
        
        /// <summary>
        ///   Close Oci instance.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) instance handle
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_Finalize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void Finalize(
            nint hOci
            );
        
        /// <summary>
        ///   Return last error message.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) instance handle
        /// </param>
        /// <param name="msg">
        ///   (API8+) message
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_getLastErrorMsg")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void GetLastErrorMsg(
            nint hOci,
            ref string msg
            );
        
        /// <summary>
        ///   Open a connection.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="userName">
        ///   (API8+) user name
        /// </param>
        /// <param name="password">
        ///   (API8+) user password
        /// </param>
        /// <returns>
        ///   (API8+) error code (0 if OK)
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlConnect")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlConnect(
            nint hOci,
            string userName,
            string password
            );
        
        /// <summary>
        ///   Disconnect from the server.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="userName">
        ///   (API8+) user name
        /// </param>
        /// <param name="password">
        ///   (API8+) user password
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlDisconnect")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlDisconnect(
            nint hOci,
            string userName,
            string password
            );
        
        /// <summary>
        ///   Prepare and executes given SQL statement.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="sql">
        ///   (API8+) SQL statement
        /// </param>
        /// <param name="sqltype">
        ///   (API8+) TGIS_SqlType
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlExec")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlExec(
            nint hOci,
            string sql,
            int sqltype
            );
        
        /// <summary>
        ///   Move at first record in open dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlDynasetMoveFirst")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlDynasetMoveFirst(
            nint hOci
            );
        
        /// <summary>
        ///   Move dynaset to the next record.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="count">
        ///   (API8+) movement count
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlDynasetMoveNext")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlDynasetMoveNext(
            nint hOci,
            int count
            );
        
        /// <summary>
        ///   Check if dynaset is closed.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="op">
        ///   (API8+) if =0 check if not EOF; if !=0 check if EOF
        /// </param>
        /// <returns>
        ///   (API8+) end of dynaset flag
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlDynasetEof")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlDynasetEof(
            nint hOci,
            int op
            );
        
        /// <summary>
        ///   Get value of the field in open dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="fieldName">
        ///   (API8+) name of the field to be accessed
        /// </param>
        /// <param name="val">
        ///   (API8+) field value
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetDynasetFieldVal")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlGetDynasetFieldVal(
            nint hOci,
            string fieldName,
            [Elrevia.Vcl.OleVariant] ref object val
            );
        
        /// <summary>
        ///   Create a parameter of the given type.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="name">
        ///   (API8+) parameter name
        /// </param>
        /// <param name="paramType">
        ///   (API8+) parameter type to be created
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlCreateParam")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlCreateParam(
            nint hOci,
            string name,
            TFieldType paramType
            );
        
        /// <summary>
        ///   Close active dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlCloseDynaset")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlCloseDynaset(
            nint hOci
            );
        
        /// <summary>
        ///   Prepare SQL statement.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="sql">
        ///   (API8+) SQL statement
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlPrepare")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlPrepare(
            nint hOci,
            string sql
            );
        
        /// <summary>
        ///   Unprepare SQL statement.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlUnprepare")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlUnprepare(
            nint hOci
            );
        
        /// <summary>
        ///   Get size of the field list in open dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) size of the field list
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetFieldList")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlGetFieldList(
            nint hOci
            );
        
        /// <summary>
        ///   Get field name in open dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="fldidx">
        ///   (API8+) index of the field
        /// </param>
        /// <param name="val">
        ///   (API8+) field name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetFieldName")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlGetFieldName(
            nint hOci,
            int fldidx,
            ref string val
            );
        
        /// <summary>
        ///   Get field type in open dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="fldidx">
        ///   (API8+) index of the field
        /// </param>
        /// <param name="val">
        ///   (API8+) filed type
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetFieldType")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlGetFieldType(
            nint hOci,
            int fldidx,
            ref int val
            );
        
        /// <summary>
        ///   Get current record number in opened dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) record number
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlRecNo")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlRecNo(
            nint hOci
            );
        
        /// <summary>
        ///   Extracts spatial extent from SDO_GEOMETRY object in dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="schemaName">
        ///   (API8+) schema name
        /// </param>
        /// <param name="tableName">
        ///   (API8+) table name
        /// </param>
        /// <param name="fldName">
        ///   (API8+) field name
        /// </param>
        /// <param name="geomType">
        ///   (API8+) SDO_GEOMETRY type [POINT, LINE, POLYGON, ANYINTERACT]
        /// </param>
        /// <param name="validMask">
        ///   (API8+) SDO_GEOMETRY valid mask [TRUE;ANYINTERACT]
        /// </param>
        /// <param name="relateMask">
        ///   (API8+) SDO_GEOMETRY relate mask [TOUCH]
        /// </param>
        /// <param name="relateGeom">
        ///   (API8+) SDO_GEOMETRY object used as a mask for SDO_RELATE query
        /// </param>
        /// <returns>
        ///   (API8+) result: 0 if extent query can't be created; 1 OK; &lt;0 Oci error
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOGeometry")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoGeometry(
            nint hOci,
            string schemaName,
            string tableName,
            string fldName,
            string geomType,
            string validMask,
            string relateMask,
            string relateGeom
            );
        
        /// <summary>
        ///   Extracts spatial extent from MDSYS.ALL_SDO_GEOM_METADATA view in dynaset.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="ownerName">
        ///   (API8+) OWNER field filter value
        /// </param>
        /// <param name="tableName">
        ///   (API8+) TABLE_NAME field filter value
        /// </param>
        /// <param name="fldName">
        ///   (API8+) COLUMN_NAME field filter value
        /// </param>
        /// <param name="xll">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="yll">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="zll">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="mll">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="xur">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="yur">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="zur">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        /// <param name="mur">
        ///   (API8+) spatial extent as defined in MDSYS.ALL_SDO_GEOM_METADATA view
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOGeomMetadata")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroGetSdoGeomMetadata(
            nint hOci,
            string ownerName,
            string tableName,
            string fldName,
            string xll,
            string yll,
            string zll,
            string mll,
            string xur,
            string yur,
            string zur,
            string mur
            );
        
        /// <summary>
        ///   Get LLUR value from ora object SDO_EXTENT (as set by _sqlMacroGetSDOGeometry).
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="idx">
        ///   (API8+) LL(0:3) - LLX, LLY, LLZ, LLM, UR(4:7) - URX, URY, URZ, URM
        /// </param>
        /// <returns>
        ///   (API8+) "LL(idx)" or "UR(idx-4)"
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOExtent")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern double MacroGetSdoExtent(
            nint hOci,
            int idx
            );
        
        /// <summary>
        ///   Get SRID value from SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) SRID value
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOSRID")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoSrid(
            nint hOci
            );
        
        /// <summary>
        ///   Get GTYPE value from SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) GTYPE value
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOGTYPE")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoGtype(
            nint hOci
            );
        
        /// <summary>
        ///   Get DIM value from SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) DIM value
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDODIM")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoDim(
            nint hOci
            );
        
        /// <summary>
        ///   Check if SDO_GEOMETRY ora object is POINT type.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) 1 if POINT
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroIsSDOPOINT")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroIsSdoPoint(
            nint hOci
            );
        
        /// <summary>
        ///   Get POINT coordinate value from SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="coord">
        ///   (API8+) POINT coordinate (X, Y, Z, or M)
        /// </param>
        /// <returns>
        ///   (API8+) POINT coordinate
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetPOINTCoordinate")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern double MacroGetPointCoordinate(
            nint hOci,
            string coord
            );
        
        /// <summary>
        ///   Get size of SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) size of SDO_ELEM_INFO object.
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOELEMINFOSize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoElemInfoSize(
            nint hOci
            );
        
        /// <summary>
        ///   Get size of SDO_GEOMETRY ora object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) size of SDO_ORDINATES object.
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOORDINATESSize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoOrdinatesSize(
            nint hOci
            );
        
        /// <summary>
        ///   Get SDO_GEOMETRY ora element item.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="num">
        ///   (API8+) item index
        /// </param>
        /// <returns>
        ///   (API8+) SDO_GEOMETRY element item value
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOELEMINFOItem")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroGetSdoElemInfoItem(
            nint hOci,
            int num
            );
        
        /// <summary>
        ///   Get SDO_GEOMETRY ora ordinate item.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="num">
        ///   (API8+) item index
        /// </param>
        /// <returns>
        ///   (API8+) SDO_GEOMETRY ordinate item value
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroGetSDOORDINATESItem")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern double MacroGetSdoOrdinatesItem(
            nint hOci,
            int num
            );
        
        /// <summary>
        ///   Set value of the next parameter and unprepare dynaset instance.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="uid">
        ///   (API8+) UID value
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroSetParamUid")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroSetParamUid(
            nint hOci,
            int uid
            );
        
        /// <summary>
        ///   Get name of the parameter from the list.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="idx">
        ///   (API8+) index of the parameter
        /// </param>
        /// <param name="val">
        ///   (API8+) parameter name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetInsertParamName")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlGetInsertParamName(
            nint hOci,
            int idx,
            ref string val
            );
        
        /// <summary>
        ///   Get size of the parameter list.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) size of the parameter list
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetInsertParamCount")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlGetInsertParamCount(
            nint hOci
            );
        
        /// <summary>
        ///   Set value of the parameter from the list.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="idx">
        ///   (API8+) index of the parameter
        /// </param>
        /// <param name="val">
        ///   (API8+) parameter name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlSetInsertParamValue")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlSetInsertParamValue(
            nint hOci,
            int idx,
            [Elrevia.Vcl.OleVariant] object val
            );
        
        /// <summary>
        ///   Allocate SDO_GEOMETRY object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="srid">
        ///   (API8+) SRID value
        /// </param>
        /// <param name="gtype">
        ///   (API8+) GTYPE value
        /// </param>
        /// <param name="dim">
        ///   (API8+) DIM value
        /// </param>
        /// <param name="objName">
        ///   (API8+) object name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroAllocGeomObject")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroAllocGeomObject(
            nint hOci,
            int srid,
            string sridText,
            int gtype,
            string gtypeText,
            int dim,
            string objName
            );
        
        /// <summary>
        ///   Allocate POINT object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="x">
        ///   (API8+) X coordinate
        /// </param>
        /// <param name="y">
        ///   (API8+) Y coordinate
        /// </param>
        /// <param name="z">
        ///   (API8+) Z coordinate
        /// </param>
        /// <param name="zval">
        ///   (API8+) Z coordinate value
        /// </param>
        /// <param name="m">
        ///   (API8+) M coordinate
        /// </param>
        /// <param name="mval">
        ///   (API8+) M coordinate value
        /// </param>
        /// <param name="objName">
        ///   (API8+) object name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroAllocPointObject")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroAllocPointObject(
            nint hOci,
            string x,
            string y,
            string z,
            double zval,
            string m,
            double mval,
            string objName,
            double objValue
            );
        
        /// <summary>
        ///   Allocate SDO_ELEM_INFO_ARRAY and SDO_ORDINATE_ARRAY objects.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="ownerName">
        ///   (API8+) COORD_REF_SYS owner name
        /// </param>
        /// <param name="tableName">
        ///   (API8+) COORD_REF_SYS table name
        /// </param>
        /// <param name="colName">
        ///   (API8+) COORD_REF_SYS column name
        /// </param>
        /// <param name="objName">
        ///   (API8+) object name
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroAllocCoordInfoObject")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroAllocCoordInfoObject(
            nint hOci,
            string ownerName,
            string tableName,
            string colName,
            string objName
            );
        
        /// <summary>
        ///   Set SDO_GEOMETRY element item.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="sdoOffset">
        ///   (API8+) SDO_OFFSET
        /// </param>
        /// <param name="sdoEtype">
        ///   (API8+) SDO_ETYPE
        /// </param>
        /// <param name="sdoInterpretation">
        ///   (API8+) SDO_INTERPRETATION
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroAppendInfoItem")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroAppendInfoItem(
            nint hOci,
            int sdoOffset,
            int sdoEtype,
            int sdoInterpretation
            );
        
        /// <summary>
        ///   Set SDO_GEOMETRY element item.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="idx">
        ///   (API8+) item index
        /// </param>
        /// <param name="sdoOffset">
        ///   (API8+) SDO_OFFSET
        /// </param>
        /// <param name="sdoEtype">
        ///   (API8+) SDO_ETYPE
        /// </param>
        /// <param name="sdoInterpretation">
        ///   (API8+) SDO_INTERPRETATION
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroSetInfoItem")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroSetInfoItem(
            nint hOci,
            int idx,
            int sdoOffset,
            int sdoEtype,
            int sdoInterpretation,
            int extraValue1,
            int extraValue2
            );
        
        /// <summary>
        ///   Set SDO_GEOMETRY ordinate item.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="val1">
        ///   (API8+) coordinate value
        /// </param>
        /// <param name="val2">
        ///   (API8+) coordinate value
        /// </param>
        /// <returns>
        ///   (API8+) 1 if OK
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroSetCoordValues")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int MacroSetCoordValues(
            nint hOci,
            double val1,
            double val2
            );
        
        /// <summary>
        ///   Execute prepared insert statement.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlInsertExecute")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlInsertExecute(
            nint hOci
            );
        
        /// <summary>
        ///   Get type of ORACI object.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <returns>
        ///   (API8+) GIS object type
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetOraObjectType")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern TFieldType SqlGetOraObjectType(
            nint hOci
            );
        
        /// <summary>
        ///   Bind character field.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="pName">
        ///   (API8+) field name
        /// </param>
        /// <returns>
        ///   (API8+) 1 if successful
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlBindField")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern int SqlBindField(
            nint hOci,
            string pName
            );
        
        /// <summary>
        ///   Set bind field arguments - used to save deleted features before delete.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="idx">
        ///   (API8+) binded field index
        /// </param>
        /// <param name="uid">
        ///   (API8+) UID
        /// </param>
        /// <param name="val">
        ///   (API8+) bind field value
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sqlGetBindedField")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SqlGetBindedField(
            nint hOci,
            int idx,
            int uid,
            [Elrevia.Vcl.OleVariant] ref object val
            );
        
        /// <summary>
        ///   Set code page for code conversation.
        /// </summary>
        /// <param name="hOci">
        ///   (API8+) OCI handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="src">
        ///   (API8+) source code page
        /// </param>
        /// <param name="dst">
        ///   (API8+) destination code page
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_macroSetCodePage")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void MacroSetCodePage(
            nint hOci,
            int src,
            int dst
            );
        
        /// <summary>
        /// Runs once per AppDomain, before the first access to any static member. The first call to
        /// an extern method counts as such an access, so InitializeOci always runs before any
        /// native work. Loading ttkSDO.dll waits until that first extern call, where a missing
        /// library raises DllNotFoundException. An exception thrown here leaves the type unusable,
        /// and every later access throws TypeInitializationException. The static Finalize import
        /// takes a handle and is not the Object.Finalize override, so the garbage collector never
        /// calls it. A native instance is closed only by an explicit call. GetVersion binds to the
        /// same _getVersion export as GisLayerSqlSde.GetVersion.
        /// </summary>
        static GisLayerSqlSdoOci()
        {
            GisLayerSqlSdoOci.InitializeOci();
        }
        
        /// <summary>
        /// Being public, this can be called directly. A first direct call runs the body twice, once
        /// through the static constructor and once as the call, so anything added here must
        /// tolerate repeats.
        /// </summary>
        public static void InitializeOci(
            )
        {
        }
    }
}
