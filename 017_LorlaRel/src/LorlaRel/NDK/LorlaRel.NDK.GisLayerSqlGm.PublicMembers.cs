/*
 * Implements the public side of a vector layer stored in an SQL database: building and importing
 * tables, enumerating shapes, finding shapes by UID and saving edits. Enumeration runs through
 * MoveFirst, which opens a server query sorted by the UID column or the join key, and MoveNext.
 * MoveNext reads rows through readShape and, once the rows run out, returns the in-memory
 * candidates gathered by prepareCandidates. The two share currShape, isFirst, isEof and
 * fullSearch, and Shape returns currShape when it is set. Writes open a connection with
 * macroConnect and bracket shape updates with macroUpdateStart and macroUpdateEnd, calling
 * macroMasterUpdate before the end to store the gathered extent and shape type.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;
using cs = LorlaRel.NDK.Units.GisLayerSqlGm;
namespace LorlaRel.NDK
{
  public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
  {
    /// <summary>
    /// <para>
    /// Destroy an instance
    /// </para>
    /// </summary>
    public override void Dispose()
    {
      // The parameter, dialect and command lists, the shape objects currPoint, currMultipoint,
      // currArc and currPolygon, and the password list are each freed through FreeObject. Each
      // field is then set from what FreeObject leaves in obj, before the base layer is disposed.
      // Disposed_ makes later calls do nothing.
      if (!Disposed_)
      {
        System.Object obj = FSQLParameters;
        GisDefs.FreeObject(ref obj);
        FSQLParameters = obj as TStringList;
        obj = FSQLDialectList;
        GisDefs.FreeObject(ref obj);
        FSQLDialectList = obj as TStringList;
        obj = FSQLCommands;
        GisDefs.FreeObject(ref obj);
        FSQLCommands = obj as TStringList;
        obj = currPoint;
        GisDefs.FreeObject(ref obj);
        currPoint = obj as TGIS_ShapePoint;
        obj = currMultipoint;
        GisDefs.FreeObject(ref obj);
        currMultipoint = obj as TGIS_ShapeMultiPoint;
        obj = currArc;
        GisDefs.FreeObject(ref obj);
        currArc = obj as TGIS_ShapeArc;
        obj = currPolygon;
        GisDefs.FreeObject(ref obj);
        currPolygon = obj as TGIS_ShapePolygon;
        obj = tmpPasswords;
        GisDefs.FreeObject(ref obj);
        tmpPasswords = obj as TGIS_PasswordList;
        base.Dispose();
        Disposed_ = true;
      }
    }

    /// <summary>
    /// <para>
    /// Build a new layer structure.
    /// </para>
    /// </summary>
    /// <param name="_path">
    /// path to the layer which should be built
    /// </param>
    public override void Build([In] string _path, [In] TGIS_Extent _extent, [In] TGIS_ShapeType _type)
    {
      // On a read-only layer Build does nothing.
      if (!isReadOnly)
      {
        if (!string.IsNullOrEmpty(_path))
        {
          // With a path, the work is done on a new layer of the same runtime type that points at
          // _path, so this layer's own connection and state are untouched. That layer is freed in
          // the outer finally.
          TGIS_LayerSqlGmAbstract lyr = Activator.CreateInstance(GetType()) as TGIS_LayerSqlGmAbstract;
          try
          {
            lyr.Path = _path;
            lyr.macroConnect();
            try
            {
              try
              {
                // Failures of the master create and of the table drop are ignored, so the build
                // still reaches macroTableCreate. Errors from macroTableCreate do propagate, after
                // the disconnect.
                lyr.macroMasterCreate();
              }
              catch (Exception)
              {
              }
              ;
              try
              {
                lyr.macroTableDrop();
              }
              catch (Exception)
              {
              }
              ;
              lyr.macroTableCreate(_extent, _type);
            }
            finally
            {
              lyr.macroDisconnect();
            }
          }
          finally
          {
            System.Object obj = lyr;
            GisDefs.FreeObject(ref obj);
            lyr = obj as TGIS_LayerSqlGmAbstract;
          }
        }
        else
        {
          // Without a path, this layer builds its own table, and unlike the branch above it drops
          // no existing table first.
          macroConnect();
          try
          {
            try
            {
              macroMasterCreate();
            }
            catch (Exception)
            {
            }
            ;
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
    /// <para>
    /// Copy layer structure and file to layer.
    /// </para>
    /// </summary>
    /// <param name="_layer">
    /// source layer
    /// </param>
    /// <param name="_extent">
    /// extent which determines export context
    /// </param>
    /// <param name="_type">
    /// shape type which determines export context
    /// </param>
    /// <param name="_scope">
    /// query which limits the exported shapes
    /// </param>
    /// <param name="_truncated">
    /// if true, shapes will be truncated to the extent
    /// </param>
    public override void ImportLayer([In] TGIS_LayerVector _layer, [In] TGIS_Extent _extent, [In] TGIS_ShapeType _type, [In] string _scope, [In] bool _truncated)
    {
      // Nothing happens on a read-only layer or when the source layer is null.
      if (!isReadOnly)
      {
        if (_layer != null)
        {
          TGIS_Shape shp_source;
          uint i = 0;
          TGIS_ShapeType tmpType;
          int nNameLength;
          TGIS_Shape src;
          bool tmpTypeInited;
          // lu is the source's last UID, which is passed as the total in the progress reports.
          int lu = _layer.GetLastUid();
          bool aaborted = false;
          // The parameters are reset from Path. The extent starts as the source's extent and is
          // later replaced by the first written shape's extent.
          FSQLParameters.Text = Path;
          Extent = _layer.Extent;
          tmpType = _type;
          // tmpTypeInited marks that no shape has been written yet; the first accepted shape sets
          // both Extent and tmpType.
          tmpTypeInited = true;
          System.Object tmpObj;
          if (_layer.Viewer != null)
          {
            _layer.Viewer.BusyPrepare(_layer, SysUtils.Format(GisResource.GIS_RS_BUSY_SAVE, new[] { Name }));
          }
          ;
          try
          {
            // Any existing table is dropped on a short connection of its own, with failures
            // ignored, and Build then recreates it with an empty extent.
            try
            {
              macroConnect();
              macroTableDrop();
              macroDisconnect();
            }
            catch (Exception)
            {
            }
            ;
            Build(Path, GisDefs.GisExtent(0, 0, 0, 0), _type);
            macroConnect();
            Fields.Clear();
            ImportStructure(_layer);
            try
            {
              // The field name length comes from command 74 of the dialect; if that is missing or
              // not a number, 16 is used.
              nNameLength = SysUtils.StrToInt(getCmd(74));
            }
            catch (Exception)
            {
              nNameLength = 16;
            }
            ;
            PrepareExportFieldNames(nNameLength, false);
            macroTableAlter(this);
            macroUpdateStart();
            try
            {
              _layer.MoveFirst(_extent, _scope);
              while (!_layer.Eof())
              {
                shp_source = _layer.Shape();
                try
                {
                  // With _truncated, the intersection with _extent is written instead and carries
                  // the source's fields. A shape with no intersection gives null and is skipped.
                  if (_truncated)
                  {
                    src = shp_source.GetIntersect(_extent);
                    if (src != null)
                    {
                      src.CopyFields(shp_source);
                    }
                  }
                  else
                  {
                    src = shp_source;
                  }
                  ;
                  if (src != null)
                  {
                    try
                    {
                      if (!src.IsDeleted)
                      {
                        // With a given _type, only shapes of that type are written. With
                        // gisShapeTypeUnknown every shape passes, and tmpType becomes the first
                        // written shape's type, which macroMasterUpdate later stores.
                        if ((src.ShapeType == tmpType) || (_type == TGIS_ShapeType.gisShapeTypeUnknown))
                        {
                          if (tmpTypeInited)
                          {
                            Extent = src.Extent;
                            tmpType = src.ShapeType;
                            tmpTypeInited = false;
                          }
                          else
                          {
                            Extent = GisDefs.GisMaxExtent(Extent, src.Extent);
                          }
                          ;
                          macroShapeUpdate(src, true);
                        }
                        ;
                      }
                      ;
                    }
                    finally
                    {
                      // Only an intersection copy is freed; the source shape stays with _layer.
                      if (!object.Equals(shp_source, src))
                      {
                        tmpObj = src;
                        GisDefs.FreeObject(ref tmpObj);
                        src = tmpObj as TGIS_Shape;
                      }
                      ;
                    }
                    ;
                  }
                  ;
                  i++;
                  // Progress is reported on enumerated shapes 1, 101, 201 and so on, whether or
                  // not they were written. An abort breaks the loop, and the finally below still
                  // moves the source on.
                  if (((i % 100) == 1) && (_layer.Viewer != null))
                  {
                    _layer.Viewer.BusyShake(_layer, shp_source.Uid, lu, ref aaborted);
                    if (aaborted)
                    {
                      break;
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
              // The master record is updated and the update is closed even after an abort or an
              // error, so the shapes already written are recorded with the extent gathered so far.
              macroMasterUpdate(Extent, tmpType, "");
              macroUpdateEnd();
              isTouched = false;
              // When isMSSQL is set, command 49 runs for the current table, and its failure is
              // ignored.
              if (isMSSQL)
              {
                try
                {
                  sqlExec(SysUtils.Format(getCmd(49), new[] { currTable }));
                }
                catch (Exception)
                {
                }
                ;
              }
              ;
            }
          }
          finally
          {
            // In every case the layer is disconnected, emptied and reopened from the database, so
            // it reflects the imported table; errors at this step are ignored.
            try
            {
              macroDisconnect();
              Items.Clear();
              Fields.Clear();
              isTouched = false;
              FIsOpened = false;
              Open();
            }
            catch (Exception)
            {
            }
            ;
            if (_layer.Viewer != null)
            {
              _layer.Viewer.BusyRelease(_layer);
            }
            ;
          }
        }
        ;
      }
    }

    /// <summary>
    /// <para>
    /// Repair fields structure (useful after new field were added).
    /// </para>
    /// </summary>
    public void ReStructure()
    {
      macroQueryStructure();
    }

    /// <summary>
    /// <para>
    /// Start shape enumeration of the layer.
    /// </para>
    /// </summary>
    /// <param name="_extent">
    /// visible extent of the interest
    /// </param>
    /// <param name="_query">
    /// query which limits the enumerated shapes
    /// </param>
    public override void MoveFirst([In] TGIS_Extent _extent, [In] string _query, [In] TGIS_Shape _shape, [In] string _de9i, [In] bool _skipDeleted)
    {
      // The code pages are copied into the i-fields before reading, as SaveData also does.
      iCodePage = CodePage;
      iOutCodePage = OutCodePage;
      iJoinCodePage = JoinCodePage;
      try
      {
        // The base call sets currScope. prepareCandidates gathers the in-memory shapes that
        // MoveNext returns after the server rows.
        base.moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted);
        prepareCandidates();
        // A fixed token in the scope query is replaced by the UID column name from
        // getCmdGEOUID(1). If the query then holds any token of the fixed list, fullSearch is set:
        // the query is not sent to the server, and MoveNext tests each shape with isInScope
        // instead.
        string strQuery = GisDefs.ReplaceSQLToken(currScope.Query, cs.akt("RwBJAFMAXwBVAEkARAA="), getCmdGEOUID(1));
        fullSearch = GisDefs.TestSQLTokens(strQuery, cs.akt("RwBJAFMAXwBVAEkARAANAAoARwBJAFMAXwBTAEUATABFAEMAVABFAEQADQAKAEcASQBTAF8AQQBSAEUAQQANAAoARwBJAFMAXwBMAEUATgBHAFQASAA="));
        currShape = null;
        string strSortFieldName;
        // Rows are sorted by the UID column unless a join key other than the UID names is set.
        // efb, set by GetShape, forces the UID sort.
        if (efb || string.IsNullOrEmpty(JoinPrimary) || (SysUtils.CompareText(JoinPrimary, cs.akt("RwBJAFMAXwBVAEkARAA=")) == 0) || (SysUtils.CompareText(JoinPrimary, getCmdGEOUID(0)) == 0) || (SysUtils.CompareText(JoinPrimary, getCmdGEOUID(1)) == 0))
        {
          strSortFieldName = getCmdGEOUID(1);
        }
        else
        {
          strSortFieldName = JoinPrimary;
        }
        ;
        TGIS_Extent tmpExtent;
        // For the whole world, and whenever isMSJET is set, the SQL gets no extent condition
        // (commands 34 and 35). Otherwise commands 32 and 33 add the unprojected extent clipped to
        // ±1e37, so an XMin of -1e300 becomes -1e37.
        if (GisDefs.GisIsWholeWorld(currScope.Extent) || isMSJET)
        {
          if (string.IsNullOrEmpty(strQuery) || fullSearch)
          {
            sqlQueryOpen(SysUtils.Format(getCmd(34), new[] { nameGeometryTable, strSortFieldName }));
          }
          else
          {
            sqlQueryOpen(SysUtils.Format(getCmd(35), new[] { nameGeometryTable, strQuery, strSortFieldName }));
          }
          ;
        }
        else
        {
          tmpExtent = GisDefs.GisCommonExtent(unprojectExtent(currScope.Extent), GisDefs.GisExtent(-1e37, -1e37, 1e37, 1e37));
          if (string.IsNullOrEmpty(strQuery) || fullSearch)
          {
            sqlQueryOpen(SysUtils.Format(getCmd(32), new[] { nameGeometryTable, GisDefs.DotFloatToStr(tmpExtent.XMin), GisDefs.DotFloatToStr(tmpExtent.XMax), GisDefs.DotFloatToStr(tmpExtent.YMin), GisDefs.DotFloatToStr(tmpExtent.YMax), strSortFieldName }));
          }
          else
          {
            sqlQueryOpen(SysUtils.Format(getCmd(33), new[] { nameGeometryTable, strQuery, GisDefs.DotFloatToStr(tmpExtent.XMin), GisDefs.DotFloatToStr(tmpExtent.XMax), GisDefs.DotFloatToStr(tmpExtent.YMin), GisDefs.DotFloatToStr(tmpExtent.YMax), strSortFieldName }));
          }
          ;
        }
        ;
        // isFirst makes the MoveNext below read the row the query opened on instead of stepping
        // past it.
        isEof = false;
        isFirst = true;
        MoveNext();
      }
      catch (Exception)
      {
        // Any failure in the query or in the first read leaves the enumeration empty instead of
        // throwing.
        isEof = true;
      }
      ;
    }

    /// <summary>
    /// <para>
    /// Move seek cursor to a next record.
    /// </para>
    /// </summary>
    public override void MoveNext()
    {
      try
      {
        while (!Eof())
        {
          currShape = null;
          // Each pass steps the cursor forward one row, except right after MoveFirst.
          if (!sqlQueryEof() && !isFirst)
          {
            sqlQueryMoveNext();
          }
          ;
          isFirst = false;
          if (!sqlQueryEof())
          {
            // A row that readShape does not turn into a shape is skipped by reading the next row.
            readShape();
            if (currShape == null)
            {
              continue;
            }
          }
          ;
          // Once the query has no rows left, the candidates from prepareCandidates are returned
          // one by one; when none is left, the enumeration ends.
          if (currShape == null)
          {
            currShape = nextCandidate();
            if (currShape == null)
            {
              isEof = true;
              return;
            }
          }
          ;
          // The shape is removed from the candidates, so a shape already read from the server is
          // not returned a second time from memory.
          removeCandidate(currShape);
          if (!currScope.SkipDeleted || !currShape.IsDeleted)
          {
            // Editable shapes, full searches, scopes with a relation shape, and shapes with a
            // non-zero SmartSize during a viewer paint are tested with isInScope and skipped when
            // they fail.
            if (((currShape.IsEditable || fullSearch) || currScope.Shape != null || ((Viewer != null) && Viewer.InPaint && (currShape.SmartSize != 0))) && !isInScope(currShape))
            {
              continue;
            }
            ;
            // When isMSJET is set and there is no query, the SQL had no extent condition, so the
            // shape must pass isInScope. Every other shape that gets this far is returned.
            if (!(isMSJET && string.IsNullOrEmpty(currScope.Query)) || isInScope(currShape))
            {
              return;
            }
          }
          ;
        }
      }
      catch (Exception)
      {
        // An error while reading ends the enumeration.
        isEof = true;
      }
    }

    /// <summary>
    /// <para>
    /// Check if reached end of a file.
    /// </para>
    /// </summary>
    /// <returns>
    /// <para>
    /// <c>true</c> if eof.
    /// </para>
    /// </returns>
    public override bool Eof()
    {
      bool Result = isEof;
      return Result;
    }

    /// <summary>
    /// <para>
    /// Get current shape.
    /// </para>
    /// </summary>
    /// <returns>
    /// <para>
    /// selected shape from the layer.
    /// </para>
    /// </returns>
    public override TGIS_Shape Shape()
    {
      TGIS_Shape Result;
      if (currShape != null)
      {
        Result = currShape;
      }
      else
      {
        Result = base.Shape();
      }
      ;
      return Result;
    }

    /// <summary>
    /// <para>
    /// Return Shape with a given UID.
    /// </para>
    /// </summary>
    /// <returns>
    /// <para>
    /// Shape with given UID
    /// </para>
    /// </returns>
    public override TGIS_Shape GetShape([In] int _uid)
    {
      // The lookup tries, in turn, the base layer, the current shape, the rest of the current
      // enumeration, and a fresh query from command 72 built with the UID column and the values
      // _uid and _uid + 500. The last two steps move the layer's enumeration, so a running
      // MoveNext loop of the caller does not continue where it was.
      TGIS_Shape Result = base.GetShape(_uid);
      if (Result == null)
      {
        if ((Shape() != null) && (Shape().Uid == _uid))
        {
          Result = Shape();
        }
        else
        {
          while (!Eof())
          {
            MoveNext();
            if ((Shape() != null) && (Shape().Uid == _uid))
            {
              Result = Shape();
              return Result;
            }
          }
          // efb makes MoveFirst sort by the UID column, and it is reset even if MoveFirst throws.
          efb = true;
          try
          {
            MoveFirst(GisDefs.GisWholeWorld(), SysUtils.Format(getCmd(72), new object[] { getCmdGEOUID(1), _uid, getCmdGEOUID(1), (_uid + 500) }));
          }
          finally
          {
            efb = false;
          }
          ;
          if ((Shape() != null) && (Shape().Uid == _uid))
          {
            Result = Shape();
          }
        }
      }
      ;
      return Result;
    }

    /// <summary>
    /// <para>
    /// Retrieve last shape's UID.
    /// </para>
    /// </summary>
    /// <returns>
    /// Last shape's UID.
    /// </returns>
    public override int GetLastUid()
    {
      int Result;
      // The result is the larger of macroUidLast and the base value: 120 and 125 give 125.
      int res = macroUidLast();
      Result = base.GetLastUid();
      if (res > Result)
      {
        Result = res;
      }
      ;
      return Result;
    }

    /// <summary>
    /// <para>
    /// Retrieve UID for a new shape.
    /// </para>
    /// </summary>
    /// <returns>
    /// New UID.
    /// </returns>
    public override int GetNewUid()
    {
      // The new UID comes from macroUidReserve alone; the base layer is not asked.
      int Result = macroUidReserve();
      return Result;
    }

    /// <summary>
    /// <para>
    /// Save layer data.
    /// </para>
    /// </summary>
    public override void SaveData()
    {
      if (!isReadOnly)
      {
        iCodePage = CodePage;
        iOutCodePage = OutCodePage;
        iJoinCodePage = JoinCodePage;
        // The base save runs first; then every touched shape in Items is written to the table.
        base.SaveData();
        TGIS_Shape shp;
        int i, cnt;
        uint ii = 0;
        bool first;
        int lu = Items.Count;
        bool aaborted = false;
        if (Viewer != null)
        {
          Viewer.BusyPrepare(this, SysUtils.Format(GisResource.GIS_RS_BUSY_SAVE, new[] { Name }));
        }
        ;
        try
        {
          macroConnect();
          macroTableAlter(this);
          first = true;
          macroUpdateStart();
          try
          {
            cnt = Items.Count - 1;
            for (i = 0; i <= cnt; i++)
            {
              shp = Items[i] as TGIS_Shape;
              // Untouched shapes are skipped. Touched shapes that are deleted are removed by UID,
              // and the others are updated.
              if (shp.IsTouched)
              {
                if (shp.IsDeleted)
                {
                  macroShapeDelete(shp.Uid);
                }
                else
                {
                  // The first updated shape replaces an empty or whole-world extent; after that,
                  // the extent only grows to include each shape.
                  if (first)
                  {
                    if (GisDefs.GisIsNoWorld(Extent) || GisDefs.GisIsWholeWorld(Extent))
                    {
                      Extent = shp.Extent;
                    }
                    ;
                    first = false;
                  }
                  ;
                  Extent = GisDefs.GisMaxExtent(Extent, shp.Extent);
                  macroShapeUpdate(shp, false);
                  ii++;
                  // Progress is reported on updated shapes 1, 101, 201 and so on, with the item
                  // position i + 1 out of Items.Count. After an abort, later touched shapes are
                  // not written, and Items is still cleared below.
                  if (((ii % 100) == 1) && (Viewer != null))
                  {
                    Viewer.BusyShake(this, (i + 1), lu, ref aaborted);
                    if (aaborted)
                    {
                      break;
                    }
                  }
                }
              }
              ;
            }
          }
          finally
          {
            // The master record is updated only if at least one shape was updated; a save that
            // only deletes leaves it as it was.
            if (!first)
            {
              macroMasterUpdate(Extent, DefaultShapeType, Table);
            }
            ;
            Items.Clear();
            macroUpdateEnd();
            // The field structure is read again after the update, and currShape is cleared.
            macroQueryStructure();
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
          ;
        }
      }
    }

    public override void Dormant()
    {
      base.Dormant();
      // After the base layer goes dormant, the open query and both tables, 0 and 1, are closed.
      sqlQueryClose();
      sqlTableClose(0);
      sqlTableClose(1);
    }

    [IndexerName("SQLParameter")]
    [System.ComponentModel.Browsable(false)]
    public string this[[In] string _name]
    {
      get
      {
        // Parameters are read and written by name through getSQLParameter and setSQLParameter.
        string Result = getSQLParameter(_name);
        return Result;
      }

      [param: In]
      set
      {
        setSQLParameter(_name, value);
      }
    }

    /// <summary>
    /// <para>
    /// List of SQL commands.
    /// </para>
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TStringList SQLDialectList
    {
      get
      {
        TStringList Result = FSQLDialectList;
        return Result;
      }
    }

    /// <summary>
    /// <para>
    /// List of SQL metadata commands.
    /// </para>
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TStringList SQLCommands
    {
      get
      {
        TStringList Result = FSQLCommands;
        return Result;
      }
    }

    /// <summary>
    /// <para>
    /// Table name.
    /// </para>
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public string Table
    {
      get
      {
        string Result = currTable;
        return Result;
      }
    }

    /// <summary>
    /// <para>
    /// Event called before SQL dialect change.
    /// </para>
    /// </summary>
    [MethodImpl(MethodImplOptions.Synchronized)]
    public EventHandler get_BeforeDialectChange()
    {
      EventHandler Result = FOnBeforeDialectChange;
      return Result;
    }

    [MethodImpl(MethodImplOptions.Synchronized)]
    public void set_BeforeDialectChange(EventHandler Value)
    {
      FOnBeforeDialectChange = Value;
    }

    /// <summary>
    /// <para>
    /// Event called before SQL dialect change.
    /// </para>
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public event EventHandler BeforeDialectChange
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        // This event holds a single handler: adding replaces any earlier one, and removing clears
        // it only when the given handler is the current one.
        set_BeforeDialectChange(value);
      }

      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        if (FOnBeforeDialectChange == value)
        {
          set_BeforeDialectChange(null);
        }
      }
    }

    /// <summary>
    /// <para>
    /// Event called after SQL dialect change.
    /// </para>
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public event EventHandler AfterDialectChange
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        // Unlike BeforeDialectChange, this event keeps every handler that is added.
        FOnAfterDialectChange = (EventHandler)Delegate.Combine(FOnAfterDialectChange, value);
      }

      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        FOnAfterDialectChange = (EventHandler)Delegate.Remove(FOnAfterDialectChange, value);
      }
    }

    private static void execFieldCommands([In] TGIS_LayerSqlGmAbstract _layer, [In] string _field)
    {
      // Runs command 44 and then command 43 of the dialect, each formatted with the current table
      // and _field.
      _layer.sqlExec(SysUtils.Format(_layer.getCmd(44), new[] { _layer.currTable, _field }));
      _layer.sqlExec(SysUtils.Format(_layer.getCmd(43), new[] { _layer.currTable, _field }));
    }

    private static void updateFieldMetadata([In] TGIS_LayerSqlGmAbstract _layer, [In] string _field, [In] TGIS_FieldType _type)
    {
      // Command 56 runs for every engine. Only isMSSQL and isMSJET add command 55, and field types
      // not listed below get no second command.
      _layer.sqlExec(SysUtils.Format(_layer.getCmd(56), new[] { _layer.currTable, _field }));
      if (_layer.isMSSQL)
      {
        switch (_type)
        {
          case TGIS_FieldType.gisFieldTypeString:
            // The isMSSQL and isMSJET rows pass the same values except the fourth argument, which
            // is 1 for isMSSQL and -1 for isMSJET.
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, "", 10, 1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeDate:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RABhAHQAZQA="), 8, 1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeBoolean:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, "", 1, 1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeNumber:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 4, 1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeFloat:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 7, 1, 6, _layer.currTable, _field }));
            break;
        }
        ;
      }
      else if (_layer.isMSJET)
      {
        switch (_type)
        {
          case TGIS_FieldType.gisFieldTypeString:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, "", 10, -1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeDate:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RABhAHQAZQA="), 8, -1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeBoolean:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, "", 1, -1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeNumber:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 4, -1, 0, _layer.currTable, _field }));
            break;
          case TGIS_FieldType.gisFieldTypeFloat:
            _layer.sqlExec(SysUtils.Format(_layer.getCmd(55), new object[] { 0, cs.akt("RwBlAG4AZQByAGEAbAAgAE4AdQBtAGIAZQByAA=="), 7, -1, 6, _layer.currTable, _field }));
            break;
        }
        ;
      }
    }

    [StructLayout(LayoutKind.Auto)]
    protected internal struct SqlOptions
    {
      static SqlOptions()
      {
        // The GisLayerSqlGm unit is initialized before SqlOptions is first used.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlGm).TypeHandle);
      }

      public int Value;
      public bool UpdateTransact;
      public bool Requery;
      public bool RestructTransact;
      public bool ServerCursor;
    }

    [ComVisible(false), CLSCompliant(false)]
    public class MetaClass : TGIS_LayerVector.adm
    {
      public static MetaClass Instance;
      static MetaClass()
      {
        // The instance is created before the layer class's own class constructor is run.
        Instance = new TGIS_LayerSqlGmAbstract.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlGmAbstract).TypeHandle);
      }

      public MetaClass()
      {
        FInstanceTypeHandle = typeof(TGIS_LayerSqlGmAbstract).TypeHandle;
        // The parent is the TGIS_LayerVector class reference, so lookups that climb the class
        // chain reach the vector layer.
        FClassParent = TGIS_LayerVector.adm.egs;
      }

      public override object akz()
      {
        // akz gives null for this class reference; TGIS_LayerSqlGmAbstract is abstract.
        object Result = null;
        return Result;
      }
    }
  }
}
