// Stand-in for the Delphi DB VCL: the Db unit's TDataLink, TDetailDataLink, TDataChangeEvent,
// TDBBufferList and TDBByteBuffer (Elrevia.Vcl), written from their callers (TDataSource,
// TMasterDataLink, the Db and DBByteBuffer units).
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  public delegate void TDataChangeEvent(object Sender, TField Field);

  /// <summary>
  /// Joins a consumer to a TDataSource: the source hands each data event to DataEvent, which
  /// calls the matching virtual method. Active follows the source's dataset being open.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TDataLink : Elrevia.Delphi.TObject
  {
    /// <summary>The data source (set by TDataSource.AddDataLink/RemoveDataLink).</summary>
    internal TDataSource bto;
    internal bool FActive;
    internal bool FEditing;
    internal bool FUpdating;
    internal bool FVisualControl;
    protected internal bool Disposed_;

    static TDataLink()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public TDataSource DataSource
    {
      get { return bto; }
      set
      {
        if (bto == value) return;
        if (bto != null) bto.RemoveDataLink(this);
        if (value != null) value.AddDataLink(this);
      }
    }

    public TDataSet DataSet { get { return bto == null ? null : bto.DataSet; } }
    public bool Active { get { return FActive; } }
    public bool Editing { get { return FEditing; } }
    public bool VisualControl { get { return FVisualControl; } set { FVisualControl = value; } }

    /// <summary>Brings Active and Editing in line with the source's state.</summary>
    internal void bts()
    {
      TDataSetState State = bto == null ? TDataSetState.dsInactive : bto.State;
      bool NewActive = State != TDataSetState.dsInactive;
      if (FActive != NewActive)
      {
        FActive = NewActive;
        ActiveChanged();
      }
      bool NewEditing = State == TDataSetState.dsEdit || State == TDataSetState.dsInsert || State == TDataSetState.dsSetKey;
      if (FEditing != NewEditing)
      {
        FEditing = NewEditing;
        EditingChanged();
      }
    }

    protected internal virtual void ActiveChanged() { }
    protected internal virtual void EditingChanged() { }
    protected internal virtual void CheckBrowseMode() { }
    protected internal virtual void RecordChanged(TField Field) { }
    protected internal virtual void DataSetChanged() { RecordChanged(null); }
    protected internal virtual void DataSetScrolled(int Distance) { DataSetChanged(); }
    protected internal virtual void LayoutChanged() { DataSetChanged(); }
    protected internal virtual void UpdateData() { }

    /// <summary>Writes the consumer's pending value back (UpdateData), once at a time.</summary>
    public void UpdateRecord()
    {
      FUpdating = true;
      try { UpdateData(); }
      finally { FUpdating = false; }
    }

    protected internal virtual void DataEvent(TDataEvent Event, object Info)
    {
      switch (Event)
      {
        case TDataEvent.deFieldChange:
        case TDataEvent.deRecordChange:
          if (!FUpdating) RecordChanged(Info as TField);
          break;
        case TDataEvent.deDataSetChange: DataSetChanged(); break;
        case TDataEvent.deDataSetScroll: DataSetScrolled(Info is int ? (int)Info : 0); break;
        case TDataEvent.deLayoutChange: LayoutChanged(); break;
        case TDataEvent.deUpdateRecord: UpdateRecord(); break;
        case TDataEvent.deUpdateState: bts(); break;
        case TDataEvent.deCheckBrowseMode: CheckBrowseMode(); break;
      }
    }

    public override void Dispose()
    {
      if (Disposed_) return;
      FActive = false;
      DataSource = null;
      Disposed_ = true;
    }
  }

  /// <summary>A data link that has a detail dataset (master/detail links).</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TDetailDataLink : TDataLink
  {
    protected internal virtual TDataSet GetDetailDataSet() { return null; }

    public TDataSet DetailDataSet { get { return GetDetailDataSet(); } }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class mg : Elrevia.Delphi.ClassRef
    {
      public static TDetailDataLink.mg bvl;
      public mg() { FInstanceTypeHandle = typeof(TDetailDataLink).TypeHandle; }
      static mg() { bvl = new TDetailDataLink.mg(); }
    }
  }

  /// <summary>The Db unit's shared list of record buffers; freed with the unit.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TDBBufferList : TList
  {
  }
}

namespace DBByteBuffer.Units
{
  /// <summary>The DBByteBuffer unit's shared byte buffer (held by the unit, no member is called).</summary>
  public class TDBByteBuffer
  {
  }
}
