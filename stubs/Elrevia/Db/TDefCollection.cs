// Stand-in for the Delphi data-access VCL (unit DB), outside the kernel's runtime: the definition
// collections of a data set (TDefCollection, base of the kernel's TFieldDefs) and the index definitions
// (TIndexDef, TIndexDefs), written from their callers in 017_LorlaRel (TFieldDefs, TNamedItem,
// TCustomADODataSet).
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  /// <summary>Fills a definition collection (TDataSet.InitFieldDefs, UpdateIndexDefs).</summary>
  public delegate void TDefUpdateMethod();

  public class TDefCollection : TOwnedCollection
  {
    private readonly TDataSet dataSet;
    private bool updated;
    /// <summary>Depth of UpdateDefs calls in progress.</summary>
    internal int CIlkV3lVi;
    private TNotifyEvent onUpdate;

    public TDefCollection(TDataSet ADataSet, MarshalByRefObject AOwner, TCollectionItem.ItemFactory AClass)
      : base(AOwner, AClass)
    {
      dataSet = ADataSet;
    }

    public TDataSet DataSet { get { return dataSet; } }

    public bool Updated { get { return updated; } set { updated = value; } }

    public TNotifyEvent OnUpdate { get { return onUpdate; } set { onUpdate = value; } }

    protected internal void DoUpdate(object Sender)
    {
      if (onUpdate != null)
        onUpdate(Sender);
    }

    /// <summary>Runs AMethod to fill the collection unless it is up to date.</summary>
    public void UpdateDefs(TDefUpdateMethod AMethod)
    {
      if (updated)
        return;
      CIlkV3lVi++;
      try
      {
        AMethod();
      }
      finally
      {
        CIlkV3lVi--;
      }
      updated = true;
    }

    protected internal override void Update(TCollectionItem AItem)
    {
      if (CIlkV3lVi == 0)
        DoUpdate(this);
    }

    /// <summary>Gives an unnamed item its class name and a number.</summary>
    protected internal virtual void SetItemName(TCollectionItem AItem)
    {
      TNamedItem item = AItem as TNamedItem;
      if (item != null && string.IsNullOrEmpty(item.Name))
        item.Name = item.GetType().Name.Substring(1) + Convert.ToString(item.ID + 1);
    }

    public int IndexOf(string AName)
    {
      for (int i = 0; i < Count; i++)
        if (string.Compare(((TNamedItem)GetItem(i)).Name, AName, StringComparison.OrdinalIgnoreCase) == 0)
          return i;
      return -1;
    }

    public TNamedItem Find(string AName)
    {
      int i = IndexOf(AName);
      return i < 0 ? null : (TNamedItem)GetItem(i);
    }

    public void GetItemNames(TStrings List)
    {
      List.BeginUpdate();
      try
      {
        List.Clear();
        for (int i = 0; i < Count; i++)
          if (!string.IsNullOrEmpty(((TNamedItem)GetItem(i)).Name))
            List.Add(((TNamedItem)GetItem(i)).Name);
      }
      finally
      {
        List.EndUpdate();
      }
    }

    private TCollectionItem GetItem(int Index)
    {
      return base[Index];
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class mf : TOwnedCollection.OwnedCollectionFactory
    {
      public static TDefCollection.mf bvk = new TDefCollection.mf();

      public mf()
      {
        FInstanceTypeHandle = typeof(TDefCollection).TypeHandle;
        FClassParent = TOwnedCollection.OwnedCollectionFactory.Instance;
      }
    }
  }

  /// <summary>An index of a data set: its name, the fields it orders by and its options.</summary>
  public class TIndexDef : TNamedItem
  {
    private string fields = "";
    private string descFields = "";
    private string caseInsFields = "";
    private TIndexOptions options;

    public TIndexDef(TCollection Collection) : base(Collection)
    {
    }

    public string Fields { get { return fields; } set { fields = value; Changed(false); } }
    public string DescFields { get { return descFields; } set { descFields = value; Changed(false); } }
    public string CaseInsFields { get { return caseInsFields; } set { caseInsFields = value; Changed(false); } }
    public TIndexOptions Options { get { return options; } set { options = value; Changed(false); } }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class IndexDefFactory : TNamedItem.oq
    {
      public static TIndexDef.IndexDefFactory Instance = new TIndexDef.IndexDefFactory();

      public IndexDefFactory()
      {
        FInstanceTypeHandle = typeof(TIndexDef).TypeHandle;
        FClassParent = TNamedItem.oq.bza;
      }

      public override object akz(TCollection Collection)
      {
        return new TIndexDef(Collection);
      }
    }
  }

  /// <summary>The index definitions of a data set, filled by its UpdateIndexDefs.</summary>
  public class TIndexDefs : TDefCollection
  {
    public TIndexDefs(TDataSet ADataSet)
      : base(ADataSet, ADataSet, TIndexDef.IndexDefFactory.Instance)
    {
    }

    public TIndexDef this[int Index] { get { return (TIndexDef)base[Index]; } }

    public TIndexDef AddIndexDef()
    {
      return (TIndexDef)Add();
    }

    public new TIndexDef Find(string Name)
    {
      TIndexDef result = (TIndexDef)base.Find(Name);
      if (result == null)
        Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SIndexNotFound"), new object[] { Name }, DataSet);
      return result;
    }

    /// <summary>Brings the definitions up to date from the data set.</summary>
    public void Update()
    {
      if (DataSet != null)
        UpdateDefs(new TDefUpdateMethod(DataSet.UpdateIndexDefs));
    }

    /// <summary>The index whose fields are exactly Fields (case aside), or null.</summary>
    public TIndexDef FindIndexForFields(string Fields)
    {
      TIndexDef result = GetIndexForFields(Fields, false);
      if (result == null)
        Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.DBConsts), "SIndexNotFound"), new object[] { Fields }, DataSet);
      return result;
    }

    /// <summary>The index on Fields; with CaseInsensitive only a case-insensitive index answers. A prefix match is taken when no index matches exactly.</summary>
    public TIndexDef GetIndexForFields(string Fields, bool CaseInsensitive)
    {
      Update();
      TIndexDef partial = null;
      for (int i = 0; i < Count; i++)
      {
        TIndexDef def = this[i];
        if (CaseInsensitive != ((def.Options & TIndexOptions.ixCaseInsensitive) != 0))
          continue;
        if (string.Compare(def.Fields, Fields, StringComparison.OrdinalIgnoreCase) == 0)
          return def;
        if (partial == null && def.Fields.StartsWith(Fields + ";", StringComparison.OrdinalIgnoreCase))
          partial = def;
      }
      return partial;
    }
  }
}
