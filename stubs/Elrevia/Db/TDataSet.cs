// Stand-in for the Delphi data-access VCL (unit DB): TDataSet, outside the kernel's runtime, written from
// its descendants and callers in 017_LorlaRel (TCustomADODataSet, TADOQuery/TADOTable/TADOStoredProc,
// TField and the field classes, TFields, TFieldDefs, TDataSource, TDataSetDesigner). It keeps the data
// set's state, fields, data sources and events, and moves through the records with one record buffer,
// leaving the record access itself to the descendant's Internal* and buffer methods.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.DB")]
  public class TDataSet : Component
  {
    internal TFields Hoppmgh79;
    internal TFields cjoLyyrJD;
    internal TDataSetDesigner jSUMefPtB;
    internal TDataSetField bAJ8vbDSK;
    private readonly List<TDataSource> dataSources = new List<TDataSource>();
    private TFieldDefs fieldDefs;
    private TDataSetState state;
    private TDataSetState stateBeforeTemp;
    private IntPtr activeBuffer;
    private IntPtr calcBuffer;
    private IntPtr tempBuffer;
    private bool bof = true;
    private bool eof = true;
    private bool found;
    private bool filtered;
    private string filterText = "";
    private TFilterOptions filterOptions;
    private int disableCount;
    private bool uniDirectional;
    private bool streamedActive;
    private TList nestedDataSets;
    protected internal bool Disposed_;
    protected internal int BookmarkSize;
    protected internal int CalcFieldsSize;
    protected internal int BufferCount = 1;
    protected internal int ActiveRecord;
    protected internal bool DefaultFields;
    protected internal bool AutoCalcFields = true;
    protected internal bool ObjectView;
    protected internal bool SparseArrays;
    protected internal bool IsManaged;
    protected internal object Reserved;
    protected internal Elrevia.Delphi.ClassRef NestedDataSetClass;
    private TFieldDefList fieldDefList;

    public TDataSet(Component AOwner)
    {
      Hoppmgh79 = new TFields(this);
      cjoLyyrJD = new TFields(this);
      fieldDefs = new TFieldDefs(this);
      fieldDefList = new TFieldDefList(this);
      nestedDataSets = new TList();
      TComponentHelper.Create(this, AOwner);
    }

    public virtual new void Dispose()
    {
      if (Disposed_)
        return;
      Close();
      while (dataSources.Count > 0)
        dataSources[dataSources.Count - 1].SetDataSet(null);
      TComponentHelper.Destroying(this);
      DestroyFields();
      base.Dispose();
      Disposed_ = true;
    }

    #region state

    public TDataSetState State { get { return state; } }

    public TFields Fields { get { return Hoppmgh79; } }
    public TFields AggFields { get { return cjoLyyrJD; } }
    public TFieldDefs FieldDefs { get { return fieldDefs; } set { fieldDefs.Assign(value); } }
    public TFieldDefList FieldDefList { get { return fieldDefList; } }

    /// <summary>Fills FieldDefs from the open cursor, or from a cursor opened for the purpose.</summary>
    public void InitFieldDefs()
    {
      if (IsCursorOpen())
        InternalInitFieldDefs();
      else
      {
        try
        {
          OpenCursor(true);
        }
        finally
        {
          CloseCursor();
        }
      }
    }
    public int FieldCount { get { return Hoppmgh79.Count; } }
    public TDataSetDesigner Designer { get { return jSUMefPtB; } }
    public TDataSetField DataSetField { get { return bAJ8vbDSK; } }
    public TList NestedDataSets { get { return nestedDataSets; } }
    public bool Bof { get { return bof; } }
    public bool Eof { get { return eof; } }
    public bool Found { get { return found; } }
    public bool CanModify { get { return GetCanModify(); } }
    public bool ControlsDisabled() { return disableCount != 0; }
    public int RecordCount { get { return GetRecordCount(); } }
    public int RecNo { get { return GetRecNo(); } set { SetRecNo(value); } }
    public TDataSource DataSource { get { return GetDataSource(); } }
    public bool IsUniDirectional { get { return uniDirectional; } }

    public TComponentState ComponentState
    {
      get { return TComponentHelper.get_ComponentState(this); }
    }

    public bool Active
    {
      get { return state != TDataSetState.dsInactive && state != TDataSetState.dsOpening; }
      set { SetActive(value); }
    }

    protected internal IntPtr ActiveBuffer() { return activeBuffer; }
    protected internal IntPtr CalcBuffer { get { return calcBuffer; } }
    protected internal IntPtr TempBuffer() { return tempBuffer; }

    protected internal void SetFound(bool Value) { found = Value; }
    protected internal void SetUniDirectional(bool Value) { uniDirectional = Value; }

    /// <summary>
    /// Delphi's SetState also clears the modified flag whenever the state changes. Here only Edit
    /// and the insert path clear it, so Post and Cancel leave it as it was.
    /// </summary>
    protected internal void SetState(TDataSetState Value)
    {
      if (state == Value)
        return;
      state = Value;
      DataEvent(TDataEvent.deUpdateState, null);
    }

    protected internal TDataSetState SetTempState(TDataSetState Value)
    {
      TDataSetState old = state;
      stateBeforeTemp = old;
      state = Value;
      return old;
    }

    protected internal void RestoreState(TDataSetState Value)
    {
      state = Value;
    }

    protected internal virtual void CheckActive()
    {
      if (state == TDataSetState.dsInactive)
        Units.Db.DatabaseError(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SDataSetClosed"), this);
    }

    /// <summary>
    /// Delphi closes an open data set here only while it is being designed or updated, and
    /// otherwise raises a data-set-open error. This stub always closes it without an error.
    /// </summary>
    protected internal void CheckInactive()
    {
      if (Active)
        Close();
    }

    public void CheckBrowseMode()
    {
      CheckActive();
      DataEvent(TDataEvent.deCheckBrowseMode, null);
      if (state == TDataSetState.dsEdit || state == TDataSetState.dsInsert)
      {
        UpdateRecord();
        if (GetModified())
          Post();
        else
          Cancel();
      }
    }

    private bool modified;
    protected internal bool GetModified() { return modified; }
    protected internal void SetModified(bool Value) { modified = Value; }

    public void UpdateRecord()
    {
      // Delphi accepts every write state here, including dsCalcFields, dsFilter, dsNewValue and
      // dsInternalCalc. This stub accepts only dsEdit, dsInsert and dsSetKey and raises
      // SNotEditing for the rest.
      if (state != TDataSetState.dsEdit && state != TDataSetState.dsInsert && state != TDataSetState.dsSetKey)
        Units.Db.DatabaseError(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SNotEditing"), this);
      DataEvent(TDataEvent.deUpdateRecord, null);
    }

    protected internal void Destroying()
    {
      TComponentHelper.Destroying(this);
    }

    public bool IsEmpty()
    {
      return Active && bof && eof;
    }

    public void DisableControls()
    {
      disableCount++;
    }

    public void EnableControls()
    {
      // Delphi's last EnableControls sends nothing unless the data set was active at the first
      // DisableControls. It then sends a state update, and a layout or data set change if the data
      // set is still active. This stub always sends deDataSetChange.
      if (disableCount > 0 && --disableCount == 0)
        DataEvent(TDataEvent.deDataSetChange, null);
    }

    protected internal bool IsLinkedTo(TDataSource DataSource)
    {
      for (TDataSet ds = DataSource != null ? DataSource.DataSet : null; ds != null;
           ds = ds.GetDataSource() != null ? ds.GetDataSource().DataSet : null)
        if (ds == this)
          return true;
      return false;
    }

    internal void bun(TDataSource DataSource)
    {
      dataSources.Add(DataSource);
      DataSource.UpdateState();
    }

    internal void tko9irwJs(TDataSource DataSource)
    {
      dataSources.Remove(DataSource);
      DataSource.UpdateState();
    }

    protected internal virtual void DataEvent(TDataEvent Event, object Info)
    {
      if (Event == TDataEvent.deFieldChange)
      {
        TField field = Info as TField;
        // Delphi also marks the record modified for fkInternalCalc fields; here only fkData fields
        // do.
        if (field != null && field.FieldKind == TFieldKind.fkData)
          modified = true;
        if (state != TDataSetState.dsSetKey && AutoCalcFields && CalcFieldsSize > 0)
          CalculateFields(activeBuffer);
      }
      // While controls are disabled, Delphi forwards a state change as deDisabledStateChange and
      // remembers to send a layout change when controls are enabled again. This stub forwards
      // deUpdateState unchanged.
      if (disableCount != 0 && Event != TDataEvent.deUpdateState)
        return;
      foreach (TDataSource source in dataSources.ToArray())
        source.DataEvent(Event, Info);
    }

    #endregion

    #region opening and closing

    public void Open() { Active = true; }
    public void Close() { Active = false; }

    protected internal virtual void SetActive(bool Value)
    {
      if ((ComponentState & TComponentState.csReading) != 0)
      {
        streamedActive = Value;
        return;
      }
      if (Active == Value)
        return;
      if (Value)
      {
        DoBeforeOpen();
        try
        {
          OpenCursor(false);
        }
        finally
        {
          if (state != TDataSetState.dsOpening)
            OpenCursorComplete();
        }
      }
      else
      {
        // Disposed_ is set only at the end of Dispose, so the Close inside Dispose still fires
        // BeforeClose and AfterClose. Delphi's destructor calls Destroying first and skips both
        // events while csDestroying is set.
        if (!Disposed_)
          DoBeforeClose();
        SetState(TDataSetState.dsInactive);
        CloseCursor();
        if (!Disposed_)
          DoAfterClose();
      }
    }

    protected internal virtual void OpenCursor(bool InfoQuery)
    {
      if (InfoQuery)
        InternalInitFieldDefs();
      else if (state != TDataSetState.dsOpening)
      {
        // This stub sets dsOpening before DoInternalOpen. Unless InternalOpen changes the state,
        // the finally block in SetActive then sees dsOpening and skips OpenCursorComplete.
        // Delphi's OpenCursor calls DoInternalOpen and leaves dsOpening to the descendant.
        state = TDataSetState.dsOpening;
        DoInternalOpen();
      }
    }

    private void DoInternalOpen()
    {
      InternalOpen();
      bof = true;
      eof = true;
      SetBufListSize();
    }

    protected internal virtual void OpenCursorComplete()
    {
      try
      {
        if (state == TDataSetState.dsOpening)
          DoInternalOpen();
      }
      finally
      {
        if (IsCursorOpen())
        {
          SetState(TDataSetState.dsBrowse);
          First();
          DoAfterOpen();
        }
        else
        {
          state = TDataSetState.dsInactive;
          CloseCursor();
        }
      }
    }

    protected internal virtual void CloseCursor()
    {
      FreeBuffers();
      InternalClose();
      bof = true;
      eof = true;
    }

    /// <summary>
    /// Only one active, one calc and one temp buffer are kept. Delphi keeps a list of record
    /// buffers sized from BufferCount and indexed by ActiveRecord, which this stub neither sizes
    /// nor uses.
    /// </summary>
    private void SetBufListSize()
    {
      FreeBuffers();
      activeBuffer = AllocRecordBuffer();
      calcBuffer = AllocRecordBuffer();
      tempBuffer = AllocRecordBuffer();
    }

    private void FreeBuffers()
    {
      if (activeBuffer != IntPtr.Zero) FreeRecordBuffer(ref activeBuffer);
      if (calcBuffer != IntPtr.Zero) FreeRecordBuffer(ref calcBuffer);
      if (tempBuffer != IntPtr.Zero) FreeRecordBuffer(ref tempBuffer);
      activeBuffer = calcBuffer = tempBuffer = IntPtr.Zero;
    }

    public void UpdateBufferCount()
    {
      if (IsCursorOpen())
        SetBufListSize();
    }

    protected internal virtual void Loaded()
    {
      if (streamedActive)
        Active = true;
    }

    #endregion

    #region navigation

    private bool fetch(TGetMode Mode)
    {
      TGetResult result = GetRecord(activeBuffer, Mode, true);
      if (result == TGetResult.grOK)
      {
        if (CalcFieldsSize > 0)
          GetCalcFields(activeBuffer);
        return true;
      }
      return false;
    }

    public void First()
    {
      CheckBrowseMode();
      DoBeforeScroll();
      InternalFirst();
      bool ok = fetch(TGetMode.gmNext);
      bof = true;
      eof = !ok;
      DataEvent(TDataEvent.deDataSetChange, null);
      DoAfterScroll();
    }

    public void Last()
    {
      CheckBrowseMode();
      DoBeforeScroll();
      InternalLast();
      bool ok = fetch(TGetMode.gmPrior);
      eof = true;
      bof = !ok;
      DataEvent(TDataEvent.deDataSetChange, null);
      DoAfterScroll();
    }

    public void Next()
    {
      CheckBrowseMode();
      // At Eof this returns before DoBeforeScroll. Delphi's Next goes through MoveBy, which fires
      // BeforeScroll and AfterScroll even when it cannot move.
      if (eof)
        return;
      DoBeforeScroll();
      UpdateCursorPos();
      bof = false;
      eof = !fetch(TGetMode.gmNext);
      if (eof)
        fetch(TGetMode.gmCurrent);
      // Info is null, which TDataLink reads as a scroll distance of 0. Delphi's MoveBy passes the
      // number of rows moved.
      DataEvent(TDataEvent.deDataSetScroll, null);
      DoAfterScroll();
    }

    public void Prior()
    {
      CheckBrowseMode();
      if (bof)
        return;
      DoBeforeScroll();
      UpdateCursorPos();
      eof = false;
      bof = !fetch(TGetMode.gmPrior);
      if (bof)
        fetch(TGetMode.gmCurrent);
      DataEvent(TDataEvent.deDataSetScroll, null);
      DoAfterScroll();
    }

    /// <summary>Moves the cursor back to the active record.</summary>
    protected internal void UpdateCursorPos()
    {
      if (activeBuffer != IntPtr.Zero && !(bof && eof))
        InternalSetToRecord(activeBuffer);
    }

    /// <summary>
    /// Empty in this stub. Delphi sets the current record to -1 here, so the next UpdateCursorPos
    /// repositions the cursor.
    /// </summary>
    protected internal void CursorPosChanged()
    {
    }

    public virtual void Resync(TResyncMode Mode)
    {
      // Mode is ignored, and a missing current record falls back to the next or the prior one.
      // Delphi raises a record-not-found error for rmExact and centres the buffers for rmCenter.
      bool ok = fetch(TGetMode.gmCurrent);
      if (!ok)
        ok = fetch(TGetMode.gmNext) || fetch(TGetMode.gmPrior);
      bof = eof = !ok;
      DataEvent(TDataEvent.deDataSetChange, null);
    }

    public void Refresh()
    {
      CheckBrowseMode();
      DoBeforeRefresh();
      UpdateCursorPos();
      InternalRefresh();
      Resync(default(TResyncMode));
      DoAfterRefresh();
    }

    #endregion

    #region editing

    public void Edit()
    {
      // On an empty data set, Delphi's Edit calls Insert instead. This stub goes on to
      // InternalEdit.
      if (state == TDataSetState.dsEdit || state == TDataSetState.dsInsert)
        return;
      CheckBrowseMode();
      if (!CanModify)
        Units.Db.DatabaseError(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SDataSetReadOnly"), this);
      DoBeforeEdit();
      UpdateCursorPos();
      try
      {
        InternalEdit();
      }
      catch (EDatabaseError e)
      {
        HandleError(get_OnEditError(), e);
        return;
      }
      modified = false;
      SetState(TDataSetState.dsEdit);
      DataEvent(TDataEvent.deRecordChange, null);
      DoAfterEdit();
    }

    public void Insert()
    {
      BeginInsertAppend();
      InternalInsert();
      EndInsertAppend();
    }

    public void Append()
    {
      BeginInsertAppend();
      InternalLast();
      InternalInsert();
      EndInsertAppend();
    }

    private void BeginInsertAppend()
    {
      CheckBrowseMode();
      if (!CanModify)
        Units.Db.DatabaseError(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SDataSetReadOnly"), this);
      DoBeforeInsert();
      DoBeforeScroll();
    }

    private void EndInsertAppend()
    {
      InitRecord(activeBuffer);
      modified = false;
      SetState(TDataSetState.dsInsert);
      try
      {
        DoOnNewRecord();
      }
      catch (Exception)
      {
        Cancel();
        throw;
      }
      DataEvent(TDataEvent.deDataSetChange, null);
      DoAfterInsert();
      DoAfterScroll();
    }

    public virtual void Post()
    {
      UpdateRecord();
      if (state != TDataSetState.dsEdit && state != TDataSetState.dsInsert)
        return;
      DataEvent(TDataEvent.deCheckBrowseMode, null);
      DoBeforePost();
      try
      {
        InternalPost();
      }
      catch (EDatabaseError e)
      {
        HandleError(get_OnPostError(), e);
        return;
      }
      SetState(TDataSetState.dsBrowse);
      Resync(default(TResyncMode));
      DoAfterPost();
    }

    public virtual void Cancel()
    {
      if (state != TDataSetState.dsEdit && state != TDataSetState.dsInsert)
        return;
      DataEvent(TDataEvent.deCheckBrowseMode, null);
      DoBeforeCancel();
      UpdateCursorPos();
      InternalCancel();
      SetState(TDataSetState.dsBrowse);
      Resync(default(TResyncMode));
      DoAfterCancel();
    }

    public void Delete()
    {
      CheckActive();
      // Delphi also cancels here when the state is dsSetKey. This stub goes on to the delete path
      // in that state, since its Cancel returns for dsSetKey.
      if (state == TDataSetState.dsInsert)
      {
        Cancel();
        return;
      }
      if (IsEmpty())
        Units.Db.DatabaseError(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SDataSetEmpty"), this);
      DataEvent(TDataEvent.deCheckBrowseMode, null);
      DoBeforeDelete();
      DoBeforeScroll();
      UpdateCursorPos();
      try
      {
        InternalDelete();
      }
      catch (EDatabaseError e)
      {
        HandleError(get_OnDeleteError(), e);
        return;
      }
      SetState(TDataSetState.dsBrowse);
      Resync(default(TResyncMode));
      DoAfterDelete();
      DoAfterScroll();
    }

    /// <summary>Runs an error handler: daFail (the default) throws the error again, daAbort aborts, daRetry is left to the caller.</summary>
    private void HandleError(TDataSetErrorEvent Handler, EDatabaseError E)
    {
      // On daRetry the caller returns without running the operation again, and the state stays as
      // it was. Delphi's CheckOperation repeats the operation until it succeeds or the handler
      // picks daFail or daAbort.
      TDataAction action = TDataAction.daFail;
      if (Handler != null)
        Handler(this, E, ref action);
      if (action == TDataAction.daFail)
        throw E;
      if (action == TDataAction.daAbort)
        Units.SysUtils.Abort();
    }

    protected internal virtual void InitRecord(IntPtr Buffer)
    {
      InternalInitRecord(Buffer);
      ClearCalcFields(Buffer);
      SetBookmarkFlag(Buffer, TBookmarkFlag.bfInserted);
    }

    #endregion

    #region fields

    /// <summary>The field class registered for a field type (Db.RegisterFields).</summary>
    protected internal virtual TField.mn GetFieldClass(TFieldType FieldType)
    {
      TField.mn[] classes = Units.Db.DefaultFieldClasses;
      return classes != null && (int)FieldType < classes.Length ? classes[(int)FieldType] : null;
    }

    public TField FindField(string FieldName) { return Hoppmgh79.FindField(FieldName); }
    public TField FieldByName(string FieldName) { return Hoppmgh79.FieldByName(FieldName); }
    public TField FieldByNumber(int FieldNo) { return Hoppmgh79.FieldByNumber(FieldNo); }

    /// <summary>The fields named in a ';'-separated list, added to List when it is given.</summary>
    public void GetFieldList(TList List, string FieldNames)
    {
      int pos = 1;
      while (pos <= (FieldNames == null ? 0 : FieldNames.Length))
      {
        TField field = FieldByName(Units.ADODB.OhfGh9Dtd(FieldNames, ref pos));
        if (List != null)
          List.Add(field);
      }
    }

    /// <summary>The values of the fields named in a ';'-separated list: one value, or an array of them.</summary>
    [return: Variant]
    public object get_FieldValues(string FieldName)
    {
      if (FieldName.IndexOf(';') < 0)
        return FieldByName(FieldName).Value;
      TList list = new TList();
      GetFieldList(list, FieldName);
      object[] values = new object[list.Count];
      for (int i = 0; i < list.Count; i++)
        values[i] = ((TField)list[i]).Value;
      return values;
    }

    public void set_FieldValues(string FieldName, [Variant] object Value)
    {
      // The whole name goes to FieldByName, so a ';'-separated list is looked up as one field
      // name. Delphi splits the list and gives each field the matching element of the Value array.
      FieldByName(FieldName).Value = Value;
    }

    /// <summary>Creates a field for every field definition that has no field yet.</summary>
    protected internal virtual void CreateFields()
    {
      for (int i = 0; i < fieldDefs.Count; i++)
      {
        TFieldDef def = fieldDefs[i];
        if (FindField(def.Name) == null)
          def.CreateField(this, null, def.Name, false);
      }
    }

    protected internal virtual void DestroyFields()
    {
      while (Hoppmgh79.Count > 0)
      {
        TField field = Hoppmgh79[Hoppmgh79.Count - 1];
        Hoppmgh79.Remove(field);
        field.Dispose();
      }
    }

    /// <summary>Binds the fields to their definitions (Binding) or unbinds them; counts the calculated space.</summary>
    protected internal virtual void BindFields(bool Binding)
    {
      CalcFieldsSize = 0;
      for (int i = 0; i < Hoppmgh79.Count; i++)
      {
        TField field = Hoppmgh79[i];
        if (!Binding)
          continue;
        if (field.FieldKind == TFieldKind.fkCalculated || field.FieldKind == TFieldKind.fkLookup)
        {
          field.FOffset = CalcFieldsSize;
          CalcFieldsSize += field.DataSize + 1;
        }
        else
        {
          TFieldDef def = fieldDefs.Find(field.FieldName);
          if (def != null)
            CheckFieldCompatibility(field, def);
        }
      }
    }

    protected internal virtual void CheckFieldCompatibility(TField Field, TFieldDef FieldDef)
    {
      // Delphi compares base field types, so an auto-increment field matches an integer
      // definition. It also checks the size and names both types in the message. Here the two
      // types must be equal.
      if (Field.DataType != FieldDef.DataType)
        Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SFieldTypeMismatch"),
          new object[] { Field.DisplayName }, this);
    }

    protected internal void CalculateFields(IntPtr Buffer)
    {
      TDataSetState old = SetTempState(TDataSetState.dsCalcFields);
      calcBuffer = Buffer;
      try
      {
        ClearCalcFields(Buffer);
        for (int i = 0; i < Hoppmgh79.Count; i++)
          if (Hoppmgh79[i].FieldKind == TFieldKind.fkLookup)
            Hoppmgh79[i].CalcLookupValue();
        DoOnCalcFields();
      }
      finally
      {
        RestoreState(old);
      }
    }

    protected internal virtual void GetCalcFields(IntPtr Buffer)
    {
      if (CalcFieldsSize > 0 && AutoCalcFields)
        CalculateFields(Buffer);
    }

    protected internal virtual void ClearCalcFields(IntPtr Buffer)
    {
    }

    protected internal virtual object GetStateFieldValue(TDataSetState State, TField Field)
    {
      TDataSetState old = SetTempState(State);
      try
      {
        return Field.Value;
      }
      finally
      {
        RestoreState(old);
      }
    }

    protected internal virtual void SetStateFieldValue(TDataSetState State, TField Field, [Variant] object Value)
    {
      TDataSetState old = SetTempState(State);
      try
      {
        Field.Value = Value;
      }
      finally
      {
        RestoreState(old);
      }
    }

    /// <summary>Aggregates are kept by no descendant here: their value is empty.</summary>
    protected internal virtual object GetAggregateValue(TField Field) { return null; }
    protected internal virtual void ResetAggField(TField Field) { }

    protected internal virtual string GetFieldFullName(TField Field)
    {
      return Field.ParentField != null ? GetFieldFullName(Field.ParentField) + "." + Field.FieldName : Field.FieldName;
    }

    protected internal virtual bool GetIsIndexField(TField Field) { return false; }

    /// <summary>Copies a value between its native and its buffer form; the layouts are the same here.</summary>
    protected internal virtual void DataConvert(TField Field, IntPtr Source, IntPtr Dest, bool ToNative)
    {
      Units.DBCommon.CopyBuffer(Source, Dest, (uint)Field.DataSize);
    }

    /// <summary>Character conversion between the data set and the program: none here.</summary>
    public virtual int Translate(string Src, ref string Dest, bool ToOem)
    {
      Dest = Src;
      return Src == null ? 0 : Src.Length;
    }

    public virtual TStream CreateBlobStream(TField Field, TBlobStreamMode Mode) { return null; }
    public virtual void CloseBlob(TField Field) { }
    public virtual int GetBlobFieldData(int FieldNo, ref byte[] Buffer) { return 0; }
    public virtual bool GetFieldData(TField Field, IntPtr Buffer) { return false; }
    public virtual bool GetFieldData(TField Field, IntPtr Buffer, bool NativeFormat) { return GetFieldData(Field, Buffer); }
    public virtual bool GetFieldData(int FieldNo, IntPtr Buffer) { return GetFieldData(FieldByNumber(FieldNo), Buffer); }
    protected internal virtual void SetFieldData(TField Field, IntPtr Buffer) { }
    protected internal virtual void SetFieldData(TField Field, IntPtr Buffer, bool NativeFormat) { SetFieldData(Field, Buffer); }

    /// <summary>A field's data as a byte array, read through the record-buffer form.</summary>
    public virtual bool GetFieldData(TField Field, out object Buffer, bool NativeFormat)
    {
      Buffer = null;
      int size = Field.DataSize;
      IntPtr data = System.Runtime.InteropServices.Marshal.AllocHGlobal(Math.Max(size, 1));
      try
      {
        bool result = GetFieldData(Field, data, NativeFormat);
        if (result)
        {
          byte[] bytes = new byte[size];
          System.Runtime.InteropServices.Marshal.Copy(data, bytes, 0, size);
          Buffer = bytes;
        }
        return result;
      }
      finally { System.Runtime.InteropServices.Marshal.FreeHGlobal(data); }
    }

    /// <summary>A field's data given as a byte array (null clears it), written through the record-buffer form.</summary>
    protected internal virtual void SetFieldData(TField Field, object Buffer, bool NativeFormat)
    {
      byte[] bytes = Buffer as byte[];
      if (bytes == null) { SetFieldData(Field, IntPtr.Zero, NativeFormat); return; }
      IntPtr data = System.Runtime.InteropServices.Marshal.AllocHGlobal(Math.Max(bytes.Length, 1));
      try
      {
        System.Runtime.InteropServices.Marshal.Copy(bytes, 0, data, bytes.Length);
        SetFieldData(Field, data, NativeFormat);
      }
      finally { System.Runtime.InteropServices.Marshal.FreeHGlobal(data); }
    }

    protected internal virtual TDataSet CreateNestedDataSet(TDataSetField DataSetField)
    {
      TDataSet result = (TDataSet)((TDataSet.ly)NestedDataSetClass).CreateComponent(this);
      result.bAJ8vbDSK = DataSetField;
      result.ObjectView = true;
      nestedDataSets.Add(result);
      return result;
    }

    public virtual void GetDetailLinkFields(TObjectList MasterFields, TObjectList DetailFields) { }

    #endregion

    #region filter, search

    public bool Filtered { get { return filtered; } set { SetFiltered(value); } }
    public string Filter { get { return filterText; } set { SetFilterText(value); } }
    public TFilterOptions FilterOptions { get { return filterOptions; } set { SetFilterOptions(value); } }

    protected internal virtual void SetFiltered(bool Value)
    {
      filtered = Value;
      if (Active)
        First();
    }

    protected internal virtual void SetFilterText(string Value)
    {
      filterText = Value;
      if (Active && filtered)
        First();
    }

    protected internal virtual void SetFilterOptions(TFilterOptions Value)
    {
      filterOptions = Value;
      if (Active && filtered)
        First();
    }

    protected internal virtual bool FindRecord(bool Restart, bool GoForward) { return false; }
    public bool FindFirst() { found = FindRecord(true, true); return found; }
    public bool FindNext() { found = FindRecord(false, true); return found; }
    public bool FindLast() { found = FindRecord(true, false); return found; }
    public bool FindPrior() { found = FindRecord(false, false); return found; }

    public virtual bool Locate(string KeyFields, [Variant] object KeyValues, TLocateOptions Options) { return false; }
    [return: Variant]
    public virtual object Lookup(string KeyFields, [Variant] object KeyValues, string ResultFields) { return null; }

    #endregion

    #region record access, overridden by the descendants

    protected internal virtual IntPtr AllocRecordBuffer() { return IntPtr.Zero; }
    protected internal virtual void FreeRecordBuffer(ref IntPtr Buffer) { Buffer = IntPtr.Zero; }
    protected internal virtual void GetBookmarkData(IntPtr Buffer, ref IntPtr Data) { }
    protected internal virtual void SetBookmarkData(IntPtr Buffer, IntPtr Data) { }
    protected internal virtual TBookmarkFlag GetBookmarkFlag(IntPtr Buffer) { return TBookmarkFlag.bfCurrent; }
    protected internal virtual void SetBookmarkFlag(IntPtr Buffer, TBookmarkFlag Value) { }
    public virtual bool BookmarkValid(IntPtr Bookmark) { return false; }
    public virtual int CompareBookmarks(IntPtr Bookmark1, IntPtr Bookmark2) { return 0; }
    protected internal virtual bool GetCanModify() { return true; }
    protected internal virtual TDataSource GetDataSource() { return null; }
    protected internal virtual int GetRecNo() { return -1; }
    protected internal virtual void SetRecNo(int Value) { }
    protected internal virtual TGetResult GetRecord(IntPtr Buffer, TGetMode GetMode, bool DoCheck) { return TGetResult.grError; }
    protected internal virtual int GetRecordCount() { return -1; }
    protected internal virtual ushort GetRecordSize() { return 0; }
    public virtual bool IsSequenced() { return true; }
    protected internal virtual bool IsCursorOpen() { return false; }
    protected internal virtual void InternalAddRecord(IntPtr Buffer, bool Append) { }
    protected internal virtual void InternalCancel() { }
    protected internal virtual void InternalClose() { }
    protected internal virtual void InternalDelete() { }
    protected internal virtual void InternalEdit() { }
    protected internal virtual void InternalFirst() { }
    protected internal virtual void InternalGotoBookmark(IntPtr Bookmark) { }
    protected internal virtual void InternalHandleException() { Units.ADODB.KRKv8RS8v(this); }
    protected internal virtual void InternalInitFieldDefs() { }
    protected internal virtual void InternalInitRecord(IntPtr Buffer) { }
    protected internal virtual void InternalInsert() { }
    protected internal virtual void InternalLast() { }
    protected internal virtual void InternalOpen() { }
    protected internal virtual void InternalPost() { }
    protected internal virtual void InternalRefresh() { }
    protected internal virtual void InternalSetToRecord(IntPtr Buffer) { }
    protected internal virtual void SetBlockReadSize(int Value) { }
    protected internal virtual void DefChanged(object Sender) { }
    protected internal virtual void DefineProperties(TFiler Filer) { }
    protected internal virtual void UpdateIndexDefs() { }
    public virtual TUpdateStatus UpdateStatus() { return TUpdateStatus.usUnmodified; }

    /// <summary>A new collection with the indexes of IndexDefs whose options are all among IndexTypes (an index without options always counts).</summary>
    protected internal TIndexDefs GetIndexDefs(TIndexDefs IndexDefs, TIndexOptions IndexTypes)
    {
      if (IndexDefs == null) return null;
      IndexDefs.Update();
      TIndexDefs result = new TIndexDefs(this);
      for (int i = 0; i < IndexDefs.Count; i++)
      {
        TIndexDef def = IndexDefs[i];
        if ((def.Options & ~IndexTypes) != 0) continue;
        TIndexDef copy = result.AddIndexDef();
        copy.Name = def.Name;
        copy.Fields = def.Fields;
        copy.DescFields = def.DescFields;
        copy.CaseInsFields = def.CaseInsFields;
        copy.Options = def.Options;
      }
      return result;
    }

    #endregion

    #region provider support (IProviderSupport), overridden by the descendants

    protected internal virtual void PSEndTransaction(bool Commit) { }
    protected internal virtual void PSExecute() { }
    protected internal virtual int PSExecuteStatement(string ASQL, TParams AParams, ref object ResultSet) { return 0; }
    protected internal virtual void PSGetAttributes(TList List) { }
    protected internal virtual TIndexDef PSGetDefaultOrder() { return null; }
    protected internal virtual string PSGetKeyFields() { return ""; }
    protected internal virtual TParams PSGetParams() { return null; }
    protected internal virtual string PSGetQuoteChar() { return "\""; }
    protected internal virtual string PSGetTableName() { return ""; }
    protected internal virtual TIndexDefs PSGetIndexDefs(TIndexOptions IndexTypes) { return null; }
    protected internal virtual EUpdateError PSGetUpdateException(Exception E, EUpdateError Prev) { return Prev; }
    protected internal virtual bool PSInTransaction() { return false; }
    protected internal virtual bool PSIsSQLBased() { return false; }
    protected internal virtual bool PSIsSQLSupported() { return false; }
    protected internal virtual void PSReset() { }
    protected internal virtual void PSSetParams(TParams AParams) { }
    protected internal virtual void PSSetCommandText(string CommandText) { }
    protected internal virtual void PSStartTransaction() { }
    protected internal virtual bool PSUpdateRecord(TUpdateKind UpdateKind, TDataSet Delta) { return false; }
    protected internal virtual string PSGetCommandText() { return ""; }
    protected internal virtual TPSCommandType PSGetCommandType() { return TPSCommandType.ctUnknown; }

    #endregion

    #region events

    private TDataSetNotifyEvent beforeOpen, afterOpen, beforeClose, afterClose, beforeInsert, afterInsert,
      beforeEdit, afterEdit, beforePost, afterPost, beforeCancel, afterCancel, beforeDelete, afterDelete,
      beforeScroll, afterScroll, beforeRefresh, afterRefresh, onCalcFields, onNewRecord;
    private TDataSetErrorEvent onDeleteError, onEditError, onPostError;
    private TFilterRecordEvent onFilterRecord;

    private void fire(TDataSetNotifyEvent Handler) { if (Handler != null) Handler(this); }

    protected internal virtual void DoBeforeOpen() { fire(beforeOpen); }
    protected internal virtual void DoAfterOpen() { fire(afterOpen); }
    protected internal virtual void DoBeforeClose() { fire(beforeClose); }
    protected internal virtual void DoAfterClose() { fire(afterClose); }
    protected internal virtual void DoBeforeInsert() { fire(beforeInsert); }
    protected internal virtual void DoAfterInsert() { fire(afterInsert); }
    protected internal virtual void DoBeforeEdit() { fire(beforeEdit); }
    protected internal virtual void DoAfterEdit() { fire(afterEdit); }
    protected internal virtual void DoBeforePost() { fire(beforePost); }
    protected internal virtual void DoAfterPost() { fire(afterPost); }
    protected internal virtual void DoBeforeCancel() { fire(beforeCancel); }
    protected internal virtual void DoAfterCancel() { fire(afterCancel); }
    protected internal virtual void DoBeforeDelete() { fire(beforeDelete); }
    protected internal virtual void DoAfterDelete() { fire(afterDelete); }
    protected internal virtual void DoBeforeScroll() { fire(beforeScroll); }
    protected internal virtual void DoAfterScroll() { fire(afterScroll); }
    protected internal virtual void DoBeforeRefresh() { fire(beforeRefresh); }
    protected internal virtual void DoAfterRefresh() { fire(afterRefresh); }
    protected internal virtual void DoOnCalcFields() { fire(onCalcFields); }
    protected internal virtual void DoOnNewRecord() { fire(onNewRecord); }

    public TDataSetNotifyEvent get_BeforeOpen() { return beforeOpen; }
    public void set_BeforeOpen(TDataSetNotifyEvent Value) { beforeOpen = Value; }
    public event TDataSetNotifyEvent BeforeOpen { add { beforeOpen += value; } remove { beforeOpen -= value; } }
    public TDataSetNotifyEvent get_AfterOpen() { return afterOpen; }
    public void set_AfterOpen(TDataSetNotifyEvent Value) { afterOpen = Value; }
    public event TDataSetNotifyEvent AfterOpen { add { afterOpen += value; } remove { afterOpen -= value; } }
    public TDataSetNotifyEvent get_BeforeClose() { return beforeClose; }
    public void set_BeforeClose(TDataSetNotifyEvent Value) { beforeClose = Value; }
    public event TDataSetNotifyEvent BeforeClose { add { beforeClose += value; } remove { beforeClose -= value; } }
    public TDataSetNotifyEvent get_AfterClose() { return afterClose; }
    public void set_AfterClose(TDataSetNotifyEvent Value) { afterClose = Value; }
    public event TDataSetNotifyEvent AfterClose { add { afterClose += value; } remove { afterClose -= value; } }
    public TDataSetNotifyEvent get_BeforeInsert() { return beforeInsert; }
    public void set_BeforeInsert(TDataSetNotifyEvent Value) { beforeInsert = Value; }
    public event TDataSetNotifyEvent BeforeInsert { add { beforeInsert += value; } remove { beforeInsert -= value; } }
    public TDataSetNotifyEvent get_AfterInsert() { return afterInsert; }
    public void set_AfterInsert(TDataSetNotifyEvent Value) { afterInsert = Value; }
    public event TDataSetNotifyEvent AfterInsert { add { afterInsert += value; } remove { afterInsert -= value; } }
    public TDataSetNotifyEvent get_BeforeEdit() { return beforeEdit; }
    public void set_BeforeEdit(TDataSetNotifyEvent Value) { beforeEdit = Value; }
    public event TDataSetNotifyEvent BeforeEdit { add { beforeEdit += value; } remove { beforeEdit -= value; } }
    public TDataSetNotifyEvent get_AfterEdit() { return afterEdit; }
    public void set_AfterEdit(TDataSetNotifyEvent Value) { afterEdit = Value; }
    public event TDataSetNotifyEvent AfterEdit { add { afterEdit += value; } remove { afterEdit -= value; } }
    public TDataSetNotifyEvent get_BeforePost() { return beforePost; }
    public void set_BeforePost(TDataSetNotifyEvent Value) { beforePost = Value; }
    public event TDataSetNotifyEvent BeforePost { add { beforePost += value; } remove { beforePost -= value; } }
    public TDataSetNotifyEvent get_AfterPost() { return afterPost; }
    public void set_AfterPost(TDataSetNotifyEvent Value) { afterPost = Value; }
    public event TDataSetNotifyEvent AfterPost { add { afterPost += value; } remove { afterPost -= value; } }
    public TDataSetNotifyEvent get_BeforeCancel() { return beforeCancel; }
    public void set_BeforeCancel(TDataSetNotifyEvent Value) { beforeCancel = Value; }
    public event TDataSetNotifyEvent BeforeCancel { add { beforeCancel += value; } remove { beforeCancel -= value; } }
    public TDataSetNotifyEvent get_AfterCancel() { return afterCancel; }
    public void set_AfterCancel(TDataSetNotifyEvent Value) { afterCancel = Value; }
    public event TDataSetNotifyEvent AfterCancel { add { afterCancel += value; } remove { afterCancel -= value; } }
    public TDataSetNotifyEvent get_BeforeDelete() { return beforeDelete; }
    public void set_BeforeDelete(TDataSetNotifyEvent Value) { beforeDelete = Value; }
    public event TDataSetNotifyEvent BeforeDelete { add { beforeDelete += value; } remove { beforeDelete -= value; } }
    public TDataSetNotifyEvent get_AfterDelete() { return afterDelete; }
    public void set_AfterDelete(TDataSetNotifyEvent Value) { afterDelete = Value; }
    public event TDataSetNotifyEvent AfterDelete { add { afterDelete += value; } remove { afterDelete -= value; } }
    public TDataSetNotifyEvent get_BeforeScroll() { return beforeScroll; }
    public void set_BeforeScroll(TDataSetNotifyEvent Value) { beforeScroll = Value; }
    public event TDataSetNotifyEvent BeforeScroll { add { beforeScroll += value; } remove { beforeScroll -= value; } }
    public TDataSetNotifyEvent get_AfterScroll() { return afterScroll; }
    public void set_AfterScroll(TDataSetNotifyEvent Value) { afterScroll = Value; }
    public event TDataSetNotifyEvent AfterScroll { add { afterScroll += value; } remove { afterScroll -= value; } }
    public TDataSetNotifyEvent get_BeforeRefresh() { return beforeRefresh; }
    public void set_BeforeRefresh(TDataSetNotifyEvent Value) { beforeRefresh = Value; }
    public event TDataSetNotifyEvent BeforeRefresh { add { beforeRefresh += value; } remove { beforeRefresh -= value; } }
    public TDataSetNotifyEvent get_AfterRefresh() { return afterRefresh; }
    public void set_AfterRefresh(TDataSetNotifyEvent Value) { afterRefresh = Value; }
    public event TDataSetNotifyEvent AfterRefresh { add { afterRefresh += value; } remove { afterRefresh -= value; } }
    public TDataSetNotifyEvent get_OnCalcFields() { return onCalcFields; }
    public void set_OnCalcFields(TDataSetNotifyEvent Value) { onCalcFields = Value; }
    public event TDataSetNotifyEvent OnCalcFields { add { onCalcFields += value; } remove { onCalcFields -= value; } }
    public TDataSetNotifyEvent get_OnNewRecord() { return onNewRecord; }
    public void set_OnNewRecord(TDataSetNotifyEvent Value) { onNewRecord = Value; }
    public event TDataSetNotifyEvent OnNewRecord { add { onNewRecord += value; } remove { onNewRecord -= value; } }
    public TDataSetErrorEvent get_OnDeleteError() { return onDeleteError; }
    public void set_OnDeleteError(TDataSetErrorEvent Value) { onDeleteError = Value; }
    public event TDataSetErrorEvent OnDeleteError { add { onDeleteError += value; } remove { onDeleteError -= value; } }
    public TDataSetErrorEvent get_OnEditError() { return onEditError; }
    public void set_OnEditError(TDataSetErrorEvent Value) { onEditError = Value; }
    public event TDataSetErrorEvent OnEditError { add { onEditError += value; } remove { onEditError -= value; } }
    public TDataSetErrorEvent get_OnPostError() { return onPostError; }
    public void set_OnPostError(TDataSetErrorEvent Value) { onPostError = Value; }
    public event TDataSetErrorEvent OnPostError { add { onPostError += value; } remove { onPostError -= value; } }
    public TFilterRecordEvent get_OnFilterRecord() { return onFilterRecord; }
    public void set_OnFilterRecord(TFilterRecordEvent Value) { onFilterRecord = Value; }
    public event TFilterRecordEvent OnFilterRecord { add { onFilterRecord += value; } remove { onFilterRecord -= value; } }

    #endregion

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ly : Elrevia.Delphi.ClassRef
    {
      public static ly but;

      public ly()
      {
        FInstanceTypeHandle = typeof(TDataSet).TypeHandle;
      }

      static ly()
      {
        but = new ly();
        RuntimeHelpers.RunClassConstructor(typeof(TDataSet).TypeHandle);
      }

      public virtual object CreateComponent(Component AOwner)
      {
        return new TDataSet(AOwner);
      }
    }
  }
}
