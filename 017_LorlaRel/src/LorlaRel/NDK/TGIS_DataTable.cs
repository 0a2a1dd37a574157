/*
 * Fills a DataTable with one row per shape that a vector layer's search returns, and writes edits
 * made to a row's cells back into the matching shape. Open stores the search settings and calls
 * LoadRecords, which rebuilds the columns from the layer's fields, walks FindFirst/FindNext and
 * keeps each shape's uid in lstRecords beside its row. GetFieldValue, GetActiveShape and
 * OnColumnChanged share the current-record index and a cached current shape, which is fetched
 * again when its uid or serial no longer matches. Progress goes to OnBusy subscribers or, when
 * there are none, to the layer's viewer, bracketed by BeginBusy and EndBusy.
 */
namespace LorlaRel.NDK
{
using System;
using System.ComponentModel;
using System.Data;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;
using DatasetModels;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
public class TGIS_DataTable : DataTable, IDisposable
{
    /// <summary>
    /// Combined delegate built by the OnBusy accessors; when it is non-null it takes over busy
    /// reporting from the layer's viewer.
    /// </summary>
    internal TGIS_BusyEvent busyHandler;
    /// <summary>
    /// One DatasetHandle per loaded row holding that shape's uid; handles and rows are appended
    /// together, so an index here matches the row at the same index.
    /// </summary>
    protected internal TObjectList lstRecords;
    /// <summary>
    /// Index into lstRecords, or -1 when there is no current record.
    /// </summary>
    protected internal int currRecord;
    /// <summary>
    /// Cached shape for the current uid; it is compared by uid and serial before reuse and
    /// refetched from the layer when stale.
    /// </summary>
    protected internal TGIS_Shape currShape;
    /// <summary>
    /// In-memory layer given the source layer's structure at the end of each load, with a point
    /// shape created in it; ReleaseLayer frees it.
    /// </summary>
    protected internal TGIS_LayerVector oldLayer;
    protected internal TGIS_Shape oldShape;
    
    /// <summary>
    /// Search settings saved by Open and reused by LoadRecords; a negative maxRecords means no row
    /// limit.
    /// </summary>
    internal TGIS_LayerVector layer;
    internal TGIS_Extent extent;
    internal string query;
    internal TGIS_Shape filterShape;
    internal string spatialRelation;
    internal bool skipDeleted;
    internal int maxRecords;
    /// <summary>
    /// True while LoadRecords adds rows, so OnColumnChanged does not write the loaded values back
    /// into the shapes.
    /// </summary>
    internal bool isLoading;
    /// <summary>
    /// ReportProgress reports only between BeginBusy and EndBusy, while this flag is set.
    /// </summary>
    internal bool busyActive;
	
	protected internal bool Disposed_; // Standard Dispose pattern fields
    
	#region __Construct
	
    public TGIS_DataTable()
        : base()
    {
        lstRecords = new TObjectList(true);
        
        isLoading = false;
		
	}
	#endregion
	
	#region Private Events

    /// <summary>
    /// Starts a busy span: subscribers get position 0 of 100; otherwise the viewer prepares its
    /// busy state with the data-load resource text. With neither, only the flag is set.
    /// </summary>
    internal void BeginBusy()
    {
        busyActive = true;
        bool zz = false;
        if (busyHandler != null)
        {
            busyHandler(this, new TGIS_BusyEventArgs(0, 100, zz));
        }
        else
        {
        if ((layer != null) && (layer.Viewer != null))
                layer.Viewer.BusyPrepare(this, GisResource.GIS_RS_BUSY_DATA_LOAD);
        }
    }

    /// <summary>
    /// Ends the busy span with -1/-1 to subscribers, or releases the viewer's busy state.
    /// LoadRecords calls it in a finally block so every BeginBusy is paired.
    /// </summary>
    internal void EndBusy()
    {
        busyActive = false;
        bool zz = false;
        if (busyHandler != null)
        {
            busyHandler(this, new TGIS_BusyEventArgs(-1, -1, zz));
        }
        else
        {
        if ((layer != null) && (layer.Viewer != null))
                layer.Viewer.BusyRelease(this);
        }
    }

    /// <summary>
    /// Returns true when the load should stop. That is the subscriber's Abort flag read back after
    /// the call, or the flag that BusyShake sets, which is asked only while the viewer IsBusy. It
    /// returns false outside a busy span.
    /// </summary>
    internal bool ReportProgress([In] int position, [In] int total)
    {
        bool result = false;
        if (busyActive)
        {
            bool zz = false;
            if (busyHandler != null)
            {
                TGIS_BusyEventArgs e = new TGIS_BusyEventArgs(position, total, zz);
                busyHandler(this, e);
                zz = e.Abort;
            }
            else
            {
            if ((layer != null) && (layer.Viewer != null))
            {
                    if (layer.Viewer.IsBusy)
                        layer.Viewer.BusyShake(this, position, total, ref zz);
                }
            }
            result = zz;
        }
        return result;
    }	
	#endregion

    #region Private Code

    /// <summary>
    /// Returns the uid stored in the handle at currRecord, or 0 when there is no layer or no
    /// current record.
    /// </summary>
    internal int GetCurrentUid()
    {
        int result = 0;
        if ((layer != null) && (currRecord != -1))
        {
            DatasetHandle record = (DatasetHandle)lstRecords[currRecord];
            result = record.Uid;
        }

        return result;
    }

    /// <summary>
    /// Indices outside 0..Count-1 are ignored and keep the previous record. For a valid index the
    /// shape cache is refetched when it is empty, holds another uid, or its serial differs from the
    /// layer's current Shape() serial.
    /// </summary>
    internal void SetCurrentRecord([In] int Index)
    {
        if ((Index >= 0) && (Index < lstRecords.Count))
        {
            currRecord = Index;
            int sh = GetCurrentUid();
            if ((currShape == null) || (currShape.Uid != sh) ||
                ((layer.Shape() != null) && (currShape.Serial != layer.Shape().Serial)))
                currShape = layer.GetShape(sh);
        }
    }

    /// <summary>
    /// Applies the same staleness test as SetCurrentRecord before returning the cached shape; it
    /// returns null when no layer is open.
    /// </summary>
    internal TGIS_Shape GetActiveShape()
    {
        int sh;
        TGIS_Shape result = null;
        if (layer != null)
        {
            sh = GetCurrentUid();
            if ((currShape == null) || (currShape.Uid != sh) ||
                ((layer.Shape() != null) && (currShape.Serial != layer.Shape().Serial)))
                currShape = layer.GetShape(sh);
            result = currShape;
        }

        return result;
    }
    /// <summary>
    /// Rebuilds columns and rows from the layer's search, tracking currRecord so that GetFieldValue
    /// reads each new shape while its row is filled.
    /// </summary>
    internal void LoadRecords()
    {
        int LastUid;
        int colIdx, colLast;
        DataRow rec;
        DatasetHandle record;
        TGIS_Shape source;
        LastUid = 0;
        // The last uid is fetched only when someone listens for progress. Otherwise it stays 0 and
        // progress is reported as a fixed 50 of 100.
        if (busyHandler != null || layer.Viewer != null && layer.Viewer.AssignedEventBusy())
            LastUid = layer.GetLastUid();
        BeginBusy();
        try
        {
            // BuildColumns clears the rows and columns before the handle list and current state
            // are reset.
            BuildColumns();
            lstRecords.Clear();
            currRecord = -1;
            currShape = null;
            if (layer == null)
            {
                Elrevia.Delphi.Units.System.baf = null;
                return;
            }

            // BeginLoadData suspends notifications, index upkeep and constraints while the rows
            // are added in bulk.
            BeginLoadData();
            isLoading = true;
            try
            {
                source = layer.FindFirst(extent, query, filterShape, spatialRelation, skipDeleted);
                // Stops when the search runs out or the count reaches maxRecords. For example,
                // maxRecords 3 yields at most 3 rows, and -1 places no limit.
                while (source != null && (maxRecords < 0 || lstRecords.Count < maxRecords))
                {
                    record = new DatasetHandle(source.Uid);
                    // Progress is checked only for uids that are multiples of 1000. For example,
                    // uid 5000 with a last uid of 20000 reports 5000 of 20000. A true result
                    // breaks out before that record is added.
                    if (record.Uid % 1000 == 0)
                    {
                        if (LastUid == 0)
                        {
                            if (ReportProgress(50, 100))
                                break;
                        }
                        else
                        {
                            if (ReportProgress(record.Uid, LastUid))
                                break;
                        }
                    }

                    lstRecords.Add(record);
                    // Moves currRecord onto the record just added, so GetFieldValue reads this
                    // shape's uid for every column of the new row.
                    currRecord++;
                    rec = NewRow();
                    colIdx = 0;
                    colLast = Columns.Count - 1;
                    // The do-while visits column indices 0 through colLast and is skipped when
                    // there are no columns.
                    if (colIdx <= colLast)
                        do {
                            String columnName = Columns[colIdx].ColumnName; rec[columnName] = GetFieldValue(columnName, Columns[colIdx].DataType);
                    } while (colIdx++ != colLast);

                    Rows.Add(rec);
                    source = layer.FindNext();
                }
            }
            finally
            {
                // In the finally block, so the loaded rows are marked unchanged and isLoading is
                // cleared even after a break or an exception.
                AcceptChanges();
                isLoading = false;
                EndLoadData();
            }

            // After the loop currRecord points at the last added record, so it is reset to the
            // first one, or to -1 when nothing was found.
            if (lstRecords.Count > 0)
                currRecord = 0;
            else
                currRecord = -1;
            currShape = layer.GetShape(GetCurrentUid());
            // A new oldLayer with the source layer's structure is built on each load.
            oldLayer = new TGIS_LayerVector();
            oldLayer.Open();
            oldLayer.ImportStructure(layer);
            oldShape = oldLayer.CreateShape(TGIS_ShapeType.gisShapeTypePoint);
        }
        finally
        {
            EndBusy();
        }
    }

    /// <summary>
    /// Drops the layer reference and the record state and frees oldLayer through
    /// GisDefs.FreeObject, which hands back the reference it leaves. The table's rows and columns
    /// stay until the next BuildColumns.
    /// </summary>
    internal void ReleaseLayer()
    {
        layer = null;
        currShape = null;
        currRecord = -1;
        lstRecords.Clear();
        object zz = oldLayer;
        GisDefs.FreeObject(ref zz);
        oldLayer = zz as TGIS_LayerVector;
        
    }

    /// <summary>
    /// Clears rows and columns, then adds five fixed columns named by encoded strings: an int and
    /// two doubles, all read-only, and two Booleans that reject DBNull. It then adds one column per
    /// visible layer field and one per accepted join column.
    /// </summary>
    internal void BuildColumns()
    {
        int idx;
        TGIS_FieldInfo fi;
        Clear();
        Columns.Clear();
        if (layer != null)
        {
            DataColumn col;

            col = Columns.Add(TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA="), typeof(int)); col.ReadOnly = true;
            col = Columns.Add(TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBMAEUATgBHAFQASAA="), typeof(double)); col.ReadOnly = true;
            col = Columns.Add(TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBBAFIARQBBAA=="), typeof(double)); col.ReadOnly = true;
            col = Columns.Add(TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBTAEUATABFAEMAVABFAEQA"), typeof(Boolean)); col.AllowDBNull = false;
            col = Columns.Add(TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBIAEkARABEAEUATgA="), typeof(Boolean)); col.AllowDBNull = false;

            idx = 0;
            if (idx <= layer.Fields.Count - 1)
                do {
                    fi = layer.FieldInfo(idx);
                    // Hidden, file-format and deleted fields get no column.
                    if (!((fi.Hidden) || (fi.FileFormat) || (fi.Deleted)))
                    {
                        switch (fi.FieldType)
                        {
                            case TGIS_FieldType.gisFieldTypeString:
                                col = Columns.Add(fi.NewName, typeof(String));
                                // String columns take their maximum length from the field's
                                // NewWidth.
                                col.MaxLength = fi.NewWidth;
                                break;
                            case TGIS_FieldType.gisFieldTypeNumber:
                                // Number fields with no decimals become long columns; all others
                                // become double.
                                if (fi.Decimal == 0)
                                    col = Columns.Add(fi.NewName, typeof(long));
                                else
                                    col = Columns.Add(fi.NewName, typeof(double));
                                break;
                            case TGIS_FieldType.gisFieldTypeFloat:
                                col = Columns.Add(fi.NewName, typeof(double));
                                break;
                            case TGIS_FieldType.gisFieldTypeBoolean:
                                col = Columns.Add(fi.NewName, typeof(Boolean));
                                break;
                            case TGIS_FieldType.gisFieldTypeDate:
                                col = Columns.Add(fi.NewName, typeof(DateTime));
                                break;
                            default:
                                // Field types not listed above add no column.
                                if (fi.ReadOnly) col.ReadOnly = true;
                                break;
                        }
                    }
                } while (idx++ != layer.Fields.Count - 1);

            // Columns of the joined DataTable are added only for data types that JoinFieldInfo
            // accepts, renamed through ToJoinFieldName and keeping their read-only flag.
            if (!(layer.JoinNET == null))
            {
                DataTable dt = (DataTable)layer.JoinNET;
                idx = 0;
                if (idx <= dt.Columns.Count - 1)
                    do {
                        if (GisDefs.JoinFieldInfo(dt.Columns[idx].DataType))
                        {
                            col = Columns.Add(GisDefs.ToJoinFieldName(dt.Columns[idx].ColumnName), dt.Columns[idx].DataType);
                            if (dt.Columns[idx].ReadOnly)
                                col.ReadOnly = true;
                        }
                    } while (idx++ != dt.Columns.Count - 1);
            }
        }
    }

    /// <summary>
    /// Returns the current shape's value for a column, converted to the column's type. It returns
    /// DBNull when there are no records or no layer, when the value is null or a variant Null, or
    /// when the type is not handled below.
    /// </summary>
    internal


       object GetFieldValue([In] string fieldName, [In] Type fieldType)
    {
        object result;
        int sh;
        TGIS_Shape shp;
        object t = DBNull.Value;
        if (lstRecords.Count >= 1 && layer != null)
        {
            sh = GetCurrentUid();
            // The uid column, matched against the first encoded name, takes the current uid
            // directly without fetching the shape.
            if (SysUtils.CompareText(fieldName, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA=")) == 0)
            {
                t = sh;
            }
            else
            {
                if ((currShape == null) || (currShape.Uid != sh) ||
                ((layer.Shape() != null) &&
                (currShape.Serial != layer.Shape().Serial)))
                    currShape = layer.GetShape(sh);

                shp = currShape;
                result = shp.GetFieldEx(fieldName);
                if (result != null)
                    if (!Variants.VarIsNull(result)) // null to be transformed into DBNull
                    {
                        // String, Int16, Int32 and Boolean values are converted from the variant
                        // directly. Int64, Double and Decimal values are parsed from the variant's
                        // string form, and DateTime values through StrToDateTime. An object column
                        // receives the raw value.
                        if (Equals(fieldType, typeof(string)))
                            t = Variants.VarToStr(result);
                        else
                            if (Equals(fieldType, typeof(Int16)))
                                t = VariantHelper.op_Implicit(result);
                        else
                                if (Equals(fieldType, typeof(Int32)))
                                    t = VariantHelper.op_Implicit(result);
                        else
                                    if (Equals(fieldType, typeof(Int64)))
                                        t = Int64.Parse(Variants.VarToStr(result));
                        else
                                        if (Equals(fieldType, typeof(Double)))
                                            t = Double.Parse(Variants.VarToStr(result));
                        else
                                            if (Equals(fieldType, typeof(Decimal)))
                                                t = Decimal.Parse(Variants.VarToStr(result));
                        else
                                                if (Equals(fieldType, typeof(Boolean)))
                                                    t = VariantHelper.op_Implicit(result);
                        else
                                                    if (Equals(fieldType, typeof(DateTime)))
                                                        t = (DateTime)SysUtils.StrToDateTime(Variants.VarToStr(result));
                        else
                                                        if (Equals(fieldType, typeof(object)))
                                                            t = result;
                    }
            }
        }

        return t;
    }
    
	#endregion
	
	#region Protected Code

    /// <summary>
    /// Writes a proposed cell value into the shape whose uid is in the row's uid column, not the
    /// shape at currRecord. It is skipped during loading, with no records or no layer, and for the
    /// uid and the two read-only double fixed columns.
    /// </summary>
    protected override void OnColumnChanged(DataColumnChangeEventArgs _e)
    {
        string ColumnName;
        Type DataType;
        DataRow rec;
        object val;
        int sh;

        if ((!isLoading) && (lstRecords.Count >= 1) && (layer != null))
        {
            DataColumn _Column = _e.Column;
            rec = _e.Row;
            val = _e.ProposedValue;
            if (Elrevia.Delphi.Units.System.bdb(_Column.ColumnName, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA=")) != 0 &&
                Elrevia.Delphi.Units.System.bdb(_Column.ColumnName, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBMAEUATgBHAFQASAA=")) != 0 &&
                Elrevia.Delphi.Units.System.bdb(_Column.ColumnName, TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBBAFIARQBBAA==")) != 0)
            {
                sh = (int)rec[TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAA=")];
                // The shape is made editable and cached in currShape before any field is set.
                currShape = layer.GetShape(sh).MakeEditable();
                ColumnName = _Column.ColumnName;
                DataType = _Column.DataType;
                try
                {
                    // A null proposal leaves the shape untouched, and DBNull writes a variant
                    // Null.
                    if (!(val == null))
                        if (!Equals(val, DBNull.Value))
                        {
                            // The value is cast according to the column's DataType. Object columns
                            // write nothing, and types not listed here are ignored.
                            if ((Object)DataType == (Object)typeof(string))
                            {
                                String vals;
                                vals = val as string;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vals));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(int))
                            {
                                int vali;
                                vali = (int)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vali));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(long))
                            {
                                Int64 vall;
                                vall = (Int64)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vall));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(double))
                            {
                                double vald;
                                vald = (double)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vald));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(decimal))
                            {
                                Decimal vale;
                                vale = (Decimal)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vale));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(bool))
                            {
                                bool valb;
                                valb = (bool)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valb));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(DateTime))
                            {
                                TDateTime vald;
                                vald = (TDateTime)(DateTime)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(SysUtils.TimeStampToDateTime(SysUtils.MSecsToTimeStamp(TDateTime.op_Trunc(vald)))));
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vald));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(object))
                            {
                            }
                            else
                            if ((Object)DataType == (Object)typeof(Byte))
                            {
                                Byte valb;
                                valb = (Byte)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valb));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(char))
                            {
                                char valc;
                                valc = (char)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valc));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(Int16))
                            {
                                Int16 vali;
                                vali = (Int16)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vali));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(sbyte))
                            {
                                sbyte vala;
                                vala = (sbyte)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vala));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(float))
                            {
                                float valf;
                                valf = (float)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valf));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(TimeSpan))
                            {
                                // TimeSpan values are stored as total milliseconds; for example,
                                // 1.5 seconds is written as 1500.
                                TimeSpan valts;
                                double vald;
                                valts = (TimeSpan)val;
                                vald = valts.TotalMilliseconds;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(vald));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(ushort))
                            {
                                ushort valu;
                                valu = (ushort)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valu));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(uint))
                            {
                                uint valu;
                                valu = (uint)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valu));
                            }
                            else
                            if ((Object)DataType == (Object)typeof(ulong))
                            {
                                ulong valu;
                                valu = (ulong)val;
                                currShape.SetField(ColumnName, VariantHelper.op_Implicit(valu));
                            }
                        }
                        else
                        {
                            currShape.SetField(ColumnName, Variants.Null());
                        }

                    // After a successful write the row is accepted, so edits do not leave it
                    // Modified. Detached rows are skipped because they hold no state to accept.
                    if (rec.RowState != DataRowState.Detached)
                        rec.AcceptChanges();
                }
                catch (Exception __e)
                {
                    // Non-Exception throws are unwrapped. The row's changes are rejected, which
                    // restores its previous values, and the exception is not rethrown.
                    object _e0 = __e is RuntimeWrappedException ? ((RuntimeWrappedException)__e).WrappedException : __e;
                    {
                        Elrevia.Delphi.Units.System.baf = _e0;
                        if (rec.RowState != DataRowState.Detached)
                            rec.RejectChanges();
                        Elrevia.Delphi.Units.System.baf = null;
                    }
                }
            }
        }
    }
    #endregion

    #region Public Methods

    /// <summary>
    /// Class reference whose CreateInstance returns a new TGIS_DataTable; Instance is one shared
    /// factory.
    /// </summary>
    public class TableFactory : ClassRef
    {
        public static TGIS_DataTable.TableFactory Instance = new TGIS_DataTable.TableFactory();
        public TableFactory() : 
                base()
        {
            FInstanceTypeHandle = typeof(TGIS_DataTable).TypeHandle;
        }
        
        static TableFactory()
        {
        }
        public virtual object CreateInstance()
        {
            object result = new TGIS_DataTable();
            return result;
        }
    }


    /// <summary>
    /// Runs at most once, guarded by Disposed_. It closes the layer, frees lstRecords, and then
    /// disposes the DataTable base.
    /// </summary>
    public virtual void Dispose()
    {
    if (!Disposed_)
    {
    Close();
    object zz = lstRecords;
    GisDefs.FreeObject(ref zz);
    lstRecords = zz as TObjectList;
        
      base.Dispose();  
        
    Disposed_ = true;
    }
    }

    /// <summary>
    /// Shorthand for an extent-only search with no query, no filter shape, an empty relation,
    /// deleted shapes skipped and no row limit.
    /// </summary>
    public virtual void Open([In] TGIS_LayerVector _layer, [In] TGIS_Extent _extent)
    {
        this.Open(_layer, _extent, "", null, "", true, -1);
    }

    /// <summary>
    /// Closes any open layer first and then stores the new search settings. A load runs only for a
    /// non-null layer, so a null layer leaves the existing columns and rows in place.
    /// </summary>
    public virtual void Open
       ([In] TGIS_LayerVector _layer, [In] TGIS_Extent _extent,
        [In] string _query, [In] TGIS_Shape _shape, [In] string _de9im,
        [In] bool _skipDeleted, [In] int _maxRecords)
    {
        Close();
        layer = _layer;
        extent = _extent;
        query = _query;
        filterShape = _shape;
        spatialRelation = _de9im;
        skipDeleted = _skipDeleted;
        maxRecords = _maxRecords;
        if (layer != null)
            LoadRecords();
    }

    public void Close()
    {
        ReleaseLayer();
    }

    #endregion

    #region Public Properties

    /// <summary>
    /// Write-only; an index outside the loaded records is ignored.
    /// </summary>
    [Browsable(false)]
	public int CurrentRow
    {
       [param: In]
       set{
            SetCurrentRecord(value);}
    }

    /// <summary>
    /// Reading it may fetch the shape again from the layer when the cache is stale.
    /// </summary>
    [Browsable(false)]
	public TGIS_Shape ActiveShape
    {
        get {
            TGIS_Shape result = GetActiveShape();
            return result;
        }
    }
    #endregion
	
	#region Events
	 
	/// <summary>
	/// Any subscriber takes over busy reporting from the viewer in BeginBusy, EndBusy and
	/// ReportProgress; the accessors are synchronized on the instance.
	/// </summary>
	[Browsable(false)]
	public event TGIS_BusyEvent OnBusy
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		add { busyHandler = (TGIS_BusyEvent)Delegate.Combine(busyHandler, value); }
		[MethodImpl(MethodImplOptions.Synchronized)]
		remove { busyHandler = (TGIS_BusyEvent)Delegate.Remove(busyHandler, value); }
	}

	#endregion
}
}
