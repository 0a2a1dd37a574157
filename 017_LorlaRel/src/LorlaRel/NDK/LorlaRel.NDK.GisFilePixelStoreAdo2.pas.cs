/*
 * Stores and reads pixel tiles in database tables through ADO, putting the abstract store's SQL
 * hooks into practice. One shared connection serves two recordsets. QueryRecordset is a read-only
 * cursor for queries, and TableRecordset is an optimistic cursor for appending and updating rows.
 * Each close replaces its recordset with a fresh one, so every open starts on an unused object.
 * MySQL gets a client-side cursor, static write cursors, float values rounded through text, and
 * blob reads from the whole value instead of chunks. Ado2Descriptor creates instances for the
 * class registry.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK {

  using System.Runtime.InteropServices;

  [Elrevia.Delphi.TUnitName ("LorlaRel.NDK.GisFilePixelStoreAdo2")]
  public partial class TGIS_FilePixelStoreAdo2 : TGIS_FilePixelStoreAbstract2 {

    internal Elrevia.Vcl._Connection Connection;

    internal Elrevia.Vcl._Recordset QueryRecordset;

    internal Elrevia.Vcl._Recordset TableRecordset;

    /// <summary>
    /// Until sqlConnect runs, the connection is null, so any SQL call before then has no connection
    /// to use.
    /// </summary>
    public TGIS_FilePixelStoreAdo2 () {
      Connection = null ;
      QueryRecordset = Elrevia.Vcl.CoRecordset._Create (Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance);
      TableRecordset = Elrevia.Vcl.CoRecordset._Create (Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance);
    }

    protected internal override void sqlConnect (
    )
    {
      // Disconnecting first means reconnecting releases the previous shared connection and closes
      // both recordsets.
      sqlDisconnect ();
      // The connection string is read from this store's parameters under a fixed text key.
      Connection = LorlaRel.NDK.Units.GisSharedConnections.SharedConnections.OpenADO (
        this[TextHelpers.DecodeBase64Unicode ("QQBEAE8A")], "", "", 0);
      if (isMySql) {
        Connection.CursorLocation = 3u ; // adUseClient
      }
    }

    protected internal override void sqlDisconnect (
    )
    {
      // Both recordsets are closed before the connection is released, because they depend on it.
      sqlQueryClose ();
      sqlTableClose ();
      LorlaRel.NDK.Units.GisSharedConnections.SharedConnections.CloseADO (Connection);
      Connection = null ;
    }

    protected internal override void sqlTransactStart (
    )
    {
      Connection.BeginTrans ();
    }

    protected internal override void sqlTransactCommit (
    )
    {
      Connection.CommitTrans ();
    }

    /// <summary>
    /// A null or empty command is ignored, and the affected-row count is discarded.
    /// </summary>
    protected internal override void sqlExec ( [In] string _command ) {
      if (! string.IsNullOrEmpty (_command)) {
        object affected;
        Connection.Execute (_command, out affected, 0);
      }
    }

    protected internal override void sqlQueryOpen ( [In] string _query ) {
      sqlQueryClose ();
      // adOpenStatic, adLockReadOnly
      QueryRecordset.Open (Elrevia.Vcl.OleVariantHelper.op_Implicit (_query), Connection, 3u, 1u, 0);
    }

    /// <summary>
    /// Closes only an open recordset (State 0 means closed) and always swaps in a new one.
    /// </summary>
    protected internal override void sqlQueryClose (
    )
    {
      if (QueryRecordset != null && QueryRecordset.State != 0) {
        QueryRecordset.Close ();
      }
      QueryRecordset = Elrevia.Vcl.CoRecordset._Create (Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance);
    }

    protected internal override void sqlQueryMoveFirst (
    )
    {
      QueryRecordset.MoveFirst ();
    }

    protected internal override void sqlQueryMoveNext (
    )
    {
      QueryRecordset.MoveNext ();
    }

    /// <summary>
    /// A closed recordset counts as EOF, so loops end safely when no query was opened.
    /// </summary>
    protected internal override bool sqlQueryEof (
    )
    {
      bool result = QueryRecordset.State == 0 ;
      if (! result) {
        result = QueryRecordset.EOF != 0 ;
      }
      return result ;
    }

    /// <summary>
    /// Returns a new stream that the caller owns. It holds the cell bytes positioned at 0, or is
    /// empty when the value is null.
    /// </summary>
    protected internal override Elrevia.Vcl.TStream sqlQueryGetCell ( [In] string _name ) {
      object data;
      int size;
      Elrevia.Vcl.TStream result = new Elrevia.Vcl.TMemoryStream ();
      Elrevia.Vcl.Field field = QueryRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)];

      if (isMySql) {
        data = LorlaRel.NDK.Units.GisDefs.ConvertVar (field.Value);
        // For MySQL the size comes from the whole array value: a high bound of 1023 gives 1024
        // bytes.
        size = Elrevia.Vcl.Units.Variants.VarArrayHighBound (data, 1) + 1 ;
      }
      else {
        // Other providers report the blob length, and a length of 0 is turned into Null so nothing
        // is written.
        size = field.ActualSize ;
        if (size > 0) {
          data = Elrevia.Vcl.OleVariantHelper.op_Implicit (field.GetChunk (size));
        }
        else {
          data = Elrevia.Vcl.Units.Variants.Null ();
        }
      }

      if (! Elrevia.Vcl.Units.Variants.VarIsNull (data)) {
        result.WriteBuffer (data as byte[], size);
        result.Position = 0 ;
      }
      return result ;
    }

    [return: Elrevia.Vcl.Variant]
    protected internal override object sqlQueryGetField ( [In] string _name ) {
      object result = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP (
        QueryRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)], 0, 0);
      return result ;
    }

    /// <summary>
    /// Opens on the current TableRecordset without calling sqlTableClose first, unlike
    /// sqlTableOpenWrite.
    /// </summary>
    protected internal override void sqlTableOpenRead ( [In] string _table, [In] string _filter ) {
      // adOpenStatic, adLockReadOnly
      TableRecordset.Open (Elrevia.Vcl.OleVariantHelper.op_Implicit (prepareSelectCommand (_table, _filter)),
                           Connection, 3u, 1u, 0);
    }

    protected internal override void sqlTableOpenWrite ( [In] string _table, [In] string _filter ) {
      int cursorType;

      sqlTableClose ();
      // MySQL gets a static cursor here and other providers a dynamic one, with the same choice in
      // sqlTableAppend.
      if (isMySql) {
        cursorType = 3 ; // adOpenStatic
      }
      else {
        cursorType = 2 ; // adOpenDynamic
      }
      // adLockOptimistic
      TableRecordset.Open (Elrevia.Vcl.OleVariantHelper.op_Implicit (prepareSelectCommand (_table, _filter)),
                           Connection, (uint)cursorType, 3u, 0);
    }

    /// <summary>
    /// Reaching EOF also closes the table recordset, so the next call sees State 0 and reports true
    /// again.
    /// </summary>
    protected internal override bool sqlTableEof (
    )
    {
      bool result = TableRecordset.State == 0 ;
      if (! result) {
        result = TableRecordset.EOF != 0 ;
        if (result) {
          sqlTableClose ();
        }
      }
      return result ;
    }

    /// <summary>
    /// When closed, opens the table with the filter from prepareFilterCell(-1, -1, -1). When
    /// already open, the optional requery refreshes it. Either way a new row is started, and
    /// sqlTablePost must follow to save it.
    /// </summary>
    protected internal override void sqlTableAppend ( [In] string _table ) {
      if (TableRecordset.State == 0) {
        int cursorType;
        if (isMySql) {
          cursorType = 3 ; // adOpenStatic
        }
        else {
          cursorType = 2 ; // adOpenDynamic
        }
        // adLockOptimistic
        TableRecordset.Open (Elrevia.Vcl.OleVariantHelper.op_Implicit (
                               prepareSelectCommand (_table, prepareFilterCell (-1, -1, -1))),
                             Connection, (uint)cursorType, 3u, 0);
      }
      else if (options.Requery) {
        TableRecordset.Requery (-1);
      }
      TableRecordset.AddNew (LorlaRel.NDK.Units.GisUtils.EmptyParam, LorlaRel.NDK.Units.GisUtils.EmptyParam);
    }

    protected internal override void sqlTablePost (
    )
    {
      TableRecordset.Update (LorlaRel.NDK.Units.GisUtils.EmptyParam, LorlaRel.NDK.Units.GisUtils.EmptyParam);
    }

    protected internal override void sqlTableClose (
    )
    {
      // A recordset positioned on a row (neither BOF nor EOF) has its pending edits cancelled
      // before closing, so unposted changes are dropped.
      if (TableRecordset != null && TableRecordset.State != 0) {
        if (TableRecordset.BOF == 0 && TableRecordset.EOF == 0) {
          TableRecordset.CancelUpdate ();
        }
        TableRecordset.Close ();
      }
      TableRecordset = Elrevia.Vcl.CoRecordset._Create (Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance);
    }

    [return: Elrevia.Vcl.Variant]
    protected internal override object sqlTableGetField ( [In] string _name ) {
      object result = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP (
        TableRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)], 0, 0);
      return result ;
    }

    /// <summary>
    /// Copies exactly _blob.Size bytes out of the stream memory into a new array and appends it as
    /// one chunk.
    /// </summary>
    protected internal override void sqlTableSetCell ( [In] string _name, [In] Elrevia.Vcl.TMemoryStream _blob ) {
      byte[] buffer = new byte[_blob.Size];
      System.Array.Copy (_blob.Memory, buffer, _blob.Size);
      object data = Elrevia.Vcl.VariantHelper.op_Implicit (buffer);
      TableRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)].AppendChunk (
        Elrevia.Vcl.OleVariantHelper.op_Implicit (data));
    }

    protected internal override void sqlTableSetField ( [In] string _name, [In] [Elrevia.Vcl.Variant] object _val ) {
      // Variant type code 5 marks a double. Only those values pass through prepareMySqlFloat.
      const int varDouble = 5 ;

      if (Elrevia.Vcl.Units.Variants.VarType (_val) == varDouble) {
        TableRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)].Value =
          LorlaRel.NDK.Units.GisDefs.ConvertVar (
            Elrevia.Vcl.VariantHelper.op_Implicit (prepareMySqlFloat (this, System.Convert.ToDouble (_val))));
      }
      else {
        TableRecordset.Fields[Elrevia.Vcl.OleVariantHelper.op_Implicit (_name)].Value =
          LorlaRel.NDK.Units.GisDefs.ConvertVar (_val);
      }
    }

    public override void Dispose (
    )
    {
      if (! Disposed_) {
        // The query and table are closed explicitly. sqlDisconnect closes them again, but it finds
        // them already closed.
        sqlQueryClose ();
        sqlTableClose ();
        sqlDisconnect ();
        base.Dispose ();
        Disposed_ = true ;
      }
    }

    public override bool Prerecognize ( [In] string _path ) {
      // Succeeds only when doPrerecognize returns exactly 1.
      bool result = doPrerecognize (_path) == 1 ;
      return result ;
    }

    /// <summary>
    /// For MySQL the value is formatted to text with a fixed format string and parsed back, so the
    /// stored double takes that text's precision. Other providers get the value unchanged.
    /// </summary>
    private static double prepareMySqlFloat ( [In] TGIS_FilePixelStoreAdo2 _store, double _value ) {
      double result;

      if (_store.isMySql) {
        object[] args = new object[1];
        args[0] = _value ;
        result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat (
          Elrevia.Vcl.Units.SysUtils.Format (TextHelpers.DecodeBase64Unicode ("JQAuADEANABnAA=="), args));
      }
      else {
        result = _value ;
      }
      return result ;
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant (false) ]
    public class Ado2Descriptor : TGIS_FilePixelStoreAbstract2.aac {

      public static Ado2Descriptor Instance = new Ado2Descriptor ();

      public Ado2Descriptor () {
       
        // Records the concrete type handle and the parent descriptor for registry lookups.
        FInstanceTypeHandle = typeof (LorlaRel.NDK.TGIS_FilePixelStoreAdo2).TypeHandle; FClassParent = LorlaRel.NDK.TGIS_FilePixelStoreAbstract2.aac.dsc;
      
      }

      /// <summary>
      /// Creates an instance with the default constructor, which has no connection and fresh
      /// recordsets.
      /// </summary>
      public override object akz (
      )
      {
        object result = new TGIS_FilePixelStoreAdo2() ;
        return result ;
      }
      
      public override object dri (string
      _path, LorlaRel.NDK.TGIS_Extent
      _ext, int
      _width, int
      _height, [DefaultParameterValue ((int
      )90)] [In] int
      _compression, [DefaultParameterValue ((int
      )0)] [In] int
      _subformat, [DefaultParameterValue ((int
      )300)] [In] int
      _dpi, [DefaultParameterValue ((LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      )0)] [In] LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      
       _format) {
        // Forwards all write parameters unchanged to the matching constructor.
        object result = new TGIS_FilePixelStoreAdo2 (_path , _ext , _width , _height , _compression , _subformat , _dpi , _format);
        return result ;
      }
      
      static Ado2Descriptor (
      )
      {
      }

    }
    
    static TGIS_FilePixelStoreAdo2 (
    )
    {
    }
  }
}
