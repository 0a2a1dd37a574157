/*
 * Builds, alters and drops the SQL table behind a vector layer, reads its field structure back,
 * writes single field values and deletes shape rows. Every statement text comes from getCmd by
 * index, is filled in with SysUtils.Format, and then runs through sqlExec or opens with
 * sqlQueryOpen. Every method except macroQueryStructure does nothing when isReadOnly is set.
 * Create, alter and drop run inside sqlTransactStart/sqlTransactCommit when
 * options.RestructTransact is on. The isMSSQL and isMSJET flags choose between backend-specific
 * statement sets. macroTableCreate records the geometry table and column names that the other
 * methods read later.
 */
using cs = Elrevia.Delphi.cs;
using Elrevia.Vcl;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
using Elrevia.Vcl.Units;
using LorlaRel.Sys.Dao;

namespace LorlaRel.NDK
{
    public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
    {
        #region ProtectedMethod

        /// <summary>
        /// Creates the table and registers geometry metadata for shape type _type. When catalog
        /// registration fails, it falls back to macroMasterUpdate with _extent and _type.
        /// </summary>
        protected internal virtual void macroTableCreate([In] TGIS_Extent _extent, [In] TGIS_ShapeType _type)
        {
            if (!isReadOnly)
            {
                int t;
                int tf;
                // These names are kept in fields because later calls read them.
                // macroQueryStructure and macroShapeDelete use nameGeometryColumn, and
                // macroTableAlter and macroQueryStructure use nameGeometryTable.
                nameGeometryColumn = getCmd(84);
                nameGeometryBlob = getCmd(85);
                string spatialKey = getCmd(86);
                string clsid = cs.akt("ewAwADkAMABFAEIARQBDADMALQBCADIANwA4AC0ANAA5ADIAMAAtAEEAQwBFAEUALQAxAEQAQQBDADIAQQA1ADUARABDAEEARgB9AA==");
                nameGeometryTable = currTable;
                LorlaRel.Sys.Dao._DBEngine dbe;
                LorlaRel.Sys.Dao.Workspace wks;
                LorlaRel.Sys.Dao.Database db;
                LorlaRel.Sys.Dao._Field fld;
                // t is passed with the blob column's metadata, and tf is passed beside it. tf is
                // 32 in every branch. t is 10 for polygons, 3 for arcs, 1 for points, and 2 for
                // multipatch and any other type. For example, gisShapeTypeArc gives t=3 and tf=32.
                switch (_type)
                {
                    case TGIS_ShapeType.gisShapeTypePolygon:
                        t = 10;
                        tf = 32;
                        break;
                    case TGIS_ShapeType.gisShapeTypeArc:
                        t = 3;
                        tf = 32;
                        break;
                    case TGIS_ShapeType.gisShapeTypePoint:
                        t = 1;
                        tf = 32;
                        break;
                    case TGIS_ShapeType.gisShapeTypeMultiPatch:
                        t = 2;
                        tf = 32;
                        break;
                    default:
                        t = 2;
                        tf = 32;
                        break;
                }
                // The commit sits in the finally block, so it runs even when a statement below
                // throws. The exception then still reaches the caller.
                if (options.RestructTransact)
                {
                    this.sqlTransactStart();
                }
                try
                {
                    if (isMSSQL)
                    {
                        // These five table-level statements are outside the inner try. If one of
                        // them fails, the metadata steps are skipped, the transaction is committed
                        // if one was started, and the exception propagates.
                        this.sqlExec(SysUtils.Format(getCmd(14), new object[]{ currTable, currTable }));
                        this.sqlExec(SysUtils.Format(getCmd(15), new object[]{ currTable, currTable }));
                        this.sqlExec(SysUtils.Format(getCmd(17), new object[]{ currTable, currTable }));
                        this.sqlExec(SysUtils.Format(getCmd(16), new object[]{ currTable, currTable }));
                        this.sqlExec(SysUtils.Format(getCmd(18), new object[]{ currTable, currTable }));
                        // If any of these metadata statements fails, the rest are skipped and
                        // macroMasterUpdate is called instead. No exception leaves this block.
                        try
                        {
                            this.sqlExec(SysUtils.Format(getCmd(56), new object[]{ currTable, nameGeometryColumn }));
                            // The leading argument is 1 here, but the Jet branch passes -1 to the
                            // same command. The same statement text therefore receives
                            // backend-specific values.
                            this.sqlExec(SysUtils.Format(getCmd(55), new object[]{ 1, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 4, 1, 0, currTable, nameGeometryColumn }));
                            this.sqlExec(SysUtils.Format(getCmd(59), new object[]{ currTable, nameGeometryColumn, cs.akt("TgBVAEwATAA="), cs.akt("TgBVAEwATAA="), cs.akt("TgBVAEwATAA="), '1' }));
                            this.sqlExec(SysUtils.Format(getCmd(56), new object[]{ currTable, nameGeometryBlob }));
                            this.sqlExec(SysUtils.Format(getCmd(54), new object[]{ 1, t, clsid, currTable, nameGeometryBlob }));
                            this.sqlExec(SysUtils.Format(getCmd(57), new object[]{ currTable, t, nameGeometryBlob }));
                            // Only the clsid is wrapped between two copies of the same literal
                            // before formatting. The other slots receive literals or converted
                            // numbers directly.
                            this.sqlExec(SysUtils.Format(getCmd(59), new object[]{ currTable, nameGeometryBlob, System.Convert.ToString(tf), System.Convert.ToString(t), cs.akt("JwA=") + clsid + cs.akt("JwA="), cs.akt("TgBVAEwATAA=") }));
                        }
                        catch (System.Exception)
                        {
                            this.macroMasterUpdate(_extent, _type, "");
                        }
                    }
                    else
                    {
                        // When neither isMSSQL nor isMSJET is set, no table statements run at all.
                        // Only the clsid check after the commit still executes.
                        if (isMSJET)
                        {
                            try
                            {
                                this.sqlExec(SysUtils.Format(getCmd(19), new object[]{ currTable, currTable }));
                                this.sqlExec(SysUtils.Format(getCmd(91), new object[]{ currTable, currTable }));
                                try
                                {
                                    // Adds properties to the blob and spatial-key fields by going
                                    // through DAO directly. Any failure in this block is
                                    // swallowed, so the SQL metadata statements below still run,
                                    // just without these properties.
                                    dbe = LorlaRel.Sys.Dao.CoDBEngine._Create(LorlaRel.Sys.Dao.CoDBEngine.MetaClass.Instance);
                                    wks = dbe.CreateWorkspace("", cs.akt("QQBkAG0AaQBuAA=="), "", 2);
                                    db = wks.OpenDatabase(dataSource, 0, false, cs.akt("OwBVAEkARAA9AEEAZABtAGkAbgA7AFAAVwBEAD0AOwA="));
                                    fld = db.TableDefs[currTable].Fields[nameGeometryBlob];
                                    // The second argument of CreateProperty is 10 for the string
                                    // values (clsid, spatialKey, the version literal) and 3 for
                                    // the integer values tf and t.
                                    fld.Properties.Append(fld.CreateProperty("", 10, clsid, false));
                                    fld.Properties.Append(fld.CreateProperty(cs.akt("RQB4AHQAZQBuAGQAZQBkAFQAeQBwAGUA"), 3, tf, false));
                                    fld.Properties.Append(fld.CreateProperty(cs.akt("UwBwAGEAdABpAGEAbABLAGUAeQBGAGkAZQBsAGQATgBhAG0AZQA="), 10, spatialKey, false));
                                    fld.Properties.Append(fld.CreateProperty(cs.akt("UwB1AGIAVAB5AHAAZQA="), 3, t, false));
                                    // fld is reused for the column named by spatialKey. If the
                                    // table definition has no such field, the lookup fails and the
                                    // empty catch skips the remaining DAO steps.
                                    fld = db.TableDefs[currTable].Fields[spatialKey];
                                    fld.Properties.Append(fld.CreateProperty(cs.akt("UwBwAGEAdABpAGEAbABLAGUAeQBWAGUAcgBzAGkAbwBuAA=="), 10, cs.akt("NAAuADAA"), false));
                                    db.Close();
                                    wks.Close();
                                    dbe = null;
                                }
                                catch (System.Exception)
                                {
                                }
                                // Unlike the MSSQL branch, this branch also registers spatialKey,
                                // using an empty name and the values 0, 10, 0, 0. It passes -1
                                // where MSSQL passes 1.
                                this.sqlExec(SysUtils.Format(getCmd(56), new object[]{ currTable, nameGeometryColumn }));
                                this.sqlExec(SysUtils.Format(getCmd(55), new object[]{ -1, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 4, -1, 0, currTable, nameGeometryColumn }));
                                this.sqlExec(SysUtils.Format(getCmd(56), new object[]{ currTable, nameGeometryBlob }));
                                this.sqlExec(SysUtils.Format(getCmd(54), new object[]{ -1, t, clsid, currTable, nameGeometryBlob }));
                                this.sqlExec(SysUtils.Format(getCmd(57), new object[]{ currTable, t, nameGeometryBlob }));
                                this.sqlExec(SysUtils.Format(getCmd(56), new object[]{ currTable, spatialKey }));
                                this.sqlExec(SysUtils.Format(getCmd(55), new object[]{ 0, "", 10, 0, 0, currTable, spatialKey }));
                            }
                            catch (System.Exception)
                            {
                                this.macroMasterUpdate(_extent, _type, "");
                            }
                        }
                    }
                }
                finally
                {
                    if (options.RestructTransact)
                    {
                        this.sqlTransactCommit();
                    }
                }
                // Looks up clsid after the commit, using command 36. Only when the query returns
                // no row is the query closed and clsid inserted with command 58.
                this.sqlQueryOpen(SysUtils.Format(getCmd(36), new object[]{ clsid }));
                try
                {
                    if (sqlQueryEof())
                    {
                        this.sqlQueryClose();
                        this.sqlExec(SysUtils.Format(getCmd(58), new object[]{ clsid }));
                    }
                }
                catch (System.Exception)
                {
                    this.sqlQueryClose();
                }
            }
        }

        /// <summary>
        /// Makes the database columns match _layer's field list. Deleted fields are dropped.
        /// Unsaved fields, or fields coming from another layer, are added with a type-specific
        /// command. Saved fields of this layer may have their width changed.
        /// </summary>
        protected internal virtual void macroTableAlter([In] TGIS_LayerVector _layer)
        {
            if (!isReadOnly)
            {
                // Closes any open query and table cursor before the DDL below runs.
                this.sqlQueryClose();
                this.sqlTableClose(0);
                TGIS_FieldInfo fld;
                int l;
                int j;
                int len;
                string name;
                int mlen;
                try
                {
                    // The maximum name length is read from command 74 as text. If that text is not
                    // an integer, mlen falls back to 16.
                    mlen = SysUtils.StrToInt(getCmd(74));
                }
                catch (System.Exception)
                {
                    mlen = 16;
                }
                // Export names are fitted to mlen. The second argument is true only when _layer is
                // a different object from this layer.
                _layer.PrepareExportFieldNames(mlen, !object.Equals(this, _layer));
                string gtable;
                // Statements target the recorded geometry table. If none has been recorded yet,
                // for example before macroTableCreate has run on this instance, currTable is used
                // instead.
                gtable = (SysUtils.CompareStr(nameGeometryTable, "") == 0) ? currTable : nameGeometryTable;
                if (options.RestructTransact)
                {
                    this.sqlTransactStart();
                }
                try
                {
                    // j runs from 0 to Count-1, and l becomes Count before the loop. With no
                    // fields, l is -1 and the body never runs.
                    l = _layer.Fields.Count - 1;
                    j = 0;
                    if (l >= j)
                    {
                        l++;
                        do
                        {
                            fld = _layer.FieldInfo(j);
                            name = fld.ExportName;
                            // len is the export name's length plus 2, capped at mlen. For example,
                            // a 20-character name with mlen 16 gives len 16. A 5-character name
                            // gives 7, and a null name gives 2.
                            len = (name == null ? 0 : name.Length) + 2;
                            len = System.Math.Min(len, mlen);
                            // Errors from dropping the column are ignored, but execFieldCommands
                            // runs for the name in every case.
                            if (fld.Deleted)
                            {
                                try
                                {
                                    this.sqlExec(SysUtils.Format(getCmd(63), new object[]{ gtable, name }));
                                }
                                catch (System.Exception)
                                {
                                }
                                execFieldCommands(this, name);
                            }
                            else
                            {
                                // A column is added when the field has never been saved, or when
                                // it comes from a layer other than this one. Saved fields of this
                                // layer take the else path instead.
                                if (!fld.Saved || !object.Equals(_layer, this))
                                {
                                    int i = 0;
                                    // A successful command leaves the loop through the break after
                                    // the switch. A failure rebuilds name from its first len-2
                                    // characters and the counter i, then retries. The exception is
                                    // rethrown only when i is 255, so there are at most 256
                                    // attempts.
                                    while (true)
                                    {
                                        try
                                        {
                                            switch (fld.FieldType)
                                            {
                                                case TGIS_FieldType.gisFieldTypeString:
                                                    this.sqlExec(SysUtils.Format(getCmd(64), new object[]{ gtable, name, fld.NewWidth }));
                                                    updateFieldMetadata(this, name, fld.FieldType);
                                                    break;
                                                case TGIS_FieldType.gisFieldTypeDate:
                                                    this.sqlExec(SysUtils.Format(getCmd(66), new object[]{ gtable, name }));
                                                    updateFieldMetadata(this, name, fld.FieldType);
                                                    break;
                                                case TGIS_FieldType.gisFieldTypeBoolean:
                                                    this.sqlExec(SysUtils.Format(getCmd(67), new object[]{ gtable, name }));
                                                    updateFieldMetadata(this, name, fld.FieldType);
                                                    break;
                                                case TGIS_FieldType.gisFieldTypeNumber:
                                                    // Numbers without decimals choose between commands
                                                    // 68 and 69 by the current Width: 6 or less uses 68,
                                                    // anything larger uses 69. They are recorded as
                                                    // numbers. Numbers with decimals use the float
                                                    // command and are recorded as float.
                                                    if (fld.NewDecimal == 0)
                                                    {
                                                        if (fld.Width <= 6)
                                                        {
                                                            this.sqlExec(SysUtils.Format(getCmd(68), new object[]{ gtable, name }));
                                                        }
                                                        else
                                                        {
                                                            this.sqlExec(SysUtils.Format(getCmd(69), new object[]{ gtable, name }));
                                                        }
                                                        updateFieldMetadata(this, name, TGIS_FieldType.gisFieldTypeNumber);
                                                    }
                                                    else
                                                    {
                                                        this.sqlExec(SysUtils.Format(getCmd(70), new object[]{ gtable, name }));
                                                        updateFieldMetadata(this, name, TGIS_FieldType.gisFieldTypeFloat);
                                                    }
                                                    break;
                                                case TGIS_FieldType.gisFieldTypeFloat:
                                                    this.sqlExec(SysUtils.Format(getCmd(70), new object[]{ gtable, name }));
                                                    updateFieldMetadata(this, name, fld.FieldType);
                                                    break;
                                                default:
                                                    // An unsupported field type throws inside the try
                                                    // block. It therefore takes the same
                                                    // rename-and-retry path as a database error until
                                                    // the attempt with i equal to 255.
                                                    throw new EGIS_Exception(GisResource.GIS_RS_ERR_WRONGFIELD, "", 0);
                                            }
                                            break;
                                        }
                                        catch (System.Exception)
                                        {
                                            name = SysUtils.Format("", new object[]{ (name ?? "").Substring(0, System.Math.Max(0, len - 2)), i });
                                            if (i == 255)
                                            {
                                                throw;
                                            }
                                        }
                                        i++;
                                        if (i == 256)
                                            break;
                                    }
                                    // The field is then marked saved and takes on the name and
                                    // size actually used. Later calls therefore treat it as an
                                    // existing column.
                                    fld.Saved = true;
                                    fld.ExportName = name;
                                    fld.Name = fld.ExportName;
                                    fld.Width = fld.NewWidth;
                                    fld.Decimal = fld.NewDecimal;
                                }
                                else
                                {
                                    // For a saved field of this layer, a pending rename is
                                    // discarded by resetting NewName and ExportName to the current
                                    // Name. No rename statement is issued.
                                    if (SysUtils.CompareStr(fld.NewName, fld.Name) != 0)
                                    {
                                        fld.NewName = fld.Name;
                                        fld.ExportName = fld.Name;
                                    }
                                    // A string column is resized only when its width changes and
                                    // the current width is not 1999. If the resize fails, NewWidth
                                    // reverts to Width, so the in-memory field matches the
                                    // database.
                                    if (fld.FieldType == TGIS_FieldType.gisFieldTypeString && ((fld.Width != 1999) && (fld.NewWidth != fld.Width)))
                                    {
                                        try
                                        {
                                            this.sqlExec(SysUtils.Format(getCmd(65), new object[]{ gtable, name, fld.NewWidth }));
                                        }
                                        catch (System.Exception)
                                        {
                                            fld.NewWidth = fld.Width;
                                        }
                                    }
                                }
                            }
                            j++;
                            if (j == l)
                                break;
                        }
                        while (true);
                    }
                }
                finally
                {
                    if (options.RestructTransact)
                    {
                        this.sqlTransactCommit();
                    }
                }
            }
        }

        /// <summary>
        /// Removes the table and its related objects with five independent commands. Each command
        /// may fail without stopping the others.
        /// </summary>
        protected internal virtual void macroTableDrop()
        {
            if (!isReadOnly)
            {
                if (options.RestructTransact)
                {
                    this.sqlTransactStart();
                }
                try
                {
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(21), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(38), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(39), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(40), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(41), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                }
                finally
                {
                    if (options.RestructTransact)
                    {
                        this.sqlTransactCommit();
                    }
                }
                // This MSSQL-only command runs after the commit, outside any transaction started
                // above. Its errors are also ignored.
                if (isMSSQL)
                {
                    try
                    {
                        this.sqlExec(SysUtils.Format(getCmd(45), new object[]{ currTable }));
                    }
                    catch (System.Exception)
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Writes _val to row _id. When _name is a known field not marked FileFormat, the write
        /// uses that field's ExportName. Otherwise it uses _name as given, which covers names
        /// missing from Fields and the columns that macroQueryStructure flags. Errors from the
        /// write are swallowed.
        /// </summary>
        protected internal virtual void macroTableSetField([In] int _id, [In] string _name, [In] [Elrevia.Vcl.Variant] object _val)
        {
            if (!isReadOnly)
            {
                int i;
                i = FindField(_name);
                try
                {
                    if ((i >= 0) && (!FieldInfo(i).FileFormat))
                    {
                        this.sqlTableSetField(_id, FieldInfo(i).ExportName, _val);
                    }
                    else
                    {
                        this.sqlTableSetField(_id, _name, _val);
                    }
                }
                catch (System.Exception)
                {
                }
            }
        }

        /// <summary>
        /// Rebuilds Fields from the geometry table. It opens a query from command 30 with a
        /// condition formatted around getCmdGEOUID(0), then reads the result structure, passing
        /// nameGeometryColumn. Afterwards, backend-specific columns are flagged.
        /// </summary>
        protected internal virtual void macroQueryStructure()
        {
            Fields.Clear();
            this.sqlQueryOpen(SysUtils.Format(getCmd(30), new object[]{
                nameGeometryTable,
                SysUtils.Format(cs.akt("JQBzAD0AMAA="), new object[]{ getCmdGEOUID(0) })
            }));
            this.sqlQueryStructure(nameGeometryColumn);
            var sl = new TStringList();
            try
            {
                // The list of backend column names comes from command 102 for MSSQL and 103 for
                // Jet. If neither flag is set, the list stays empty and no field is flagged.
                if (isMSSQL)
                {
                    sl.Text = getCmd(102);
                }
                if (isMSJET)
                {
                    sl.Text = getCmd(103);
                }
                // The list must be sorted for Find to work. It is matched against each field's
                // NewName.
                sl.Sorted = true;
                int j;
                int i = default(int);
                j = 0;
                int l = Fields.Count - 1;
                int k = j;
                if (l >= k)
                {
                    l++;
                    do
                    {
                        TGIS_FieldInfo fld = FieldInfo(j);
                        if (sl.Find(fld.NewName, ref i))
                        {
                            // Matching fields are hidden and made read-only. They are also marked
                            // FileFormat, which makes macroTableSetField write them under the name
                            // it is given instead of an ExportName.
                            fld.FileFormat = true;
                            fld.Hidden = true;
                            fld.ReadOnly = true;
                        }
                        j++;
                        if (j == l)
                            break;
                    }
                    while (true);
                }
            }
            finally
            {
                sl.Free();
            }
            this.sqlQueryClose();
        }

        /// <summary>
        /// Deletes the row whose nameGeometryColumn value equals _uid in currTable, using command
        /// 37. Errors are ignored, so a failed delete is never reported to the caller.
        /// </summary>
        protected internal virtual void macroShapeDelete([In] int _uid)
        {
            if (!isReadOnly)
            {
                try
                {
                    this.sqlExec(SysUtils.Format(getCmd(37), new object[]{ currTable, nameGeometryColumn, _uid }));
                }
                catch (System.Exception)
                {
                }
            }
        }

        #endregion ProtectedMethod
    }
}
//==================================END OF UNIT==================================
