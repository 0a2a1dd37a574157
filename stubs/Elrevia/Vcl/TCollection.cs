// Stand-in for the Delphi VCL runtime: TCollection, TCollectionItem and TOwnedCollection
// (Elrevia.Vcl.Classes), written from the kernel's callers. TPersistent is MarshalByRefObject.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TCollectionItem : MarshalByRefObject, IDisposable
  {
    internal TCollection FCollection;
    internal int FID;

    public TCollectionItem(TCollection Collection)
    {
      SetCollection(Collection);
    }

    public TCollectionItem() { }

    static TCollectionItem()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    public virtual void Dispose()
    {
      SetCollection(null);
    }

    protected internal virtual void SetCollection(TCollection Value)
    {
      if (FCollection == Value) return;
      if (FCollection != null) FCollection.RemoveItem(this);
      if (Value != null) Value.InsertItem(this);
    }

    public TCollection Collection
    {
      get { return FCollection; }
      set { SetCollection(value); }
    }

    public int ID { get { return FID; } }

    public int Index
    {
      get { return FCollection == null ? -1 : FCollection.FItems.IndexOf(this); }
      set
      {
        int Cur = Index;
        if (Cur >= 0 && Cur != value)
        {
          FCollection.FItems.Move(Cur, value);
          Changed(true);
        }
      }
    }

    protected internal virtual void Changed(bool AllItems)
    {
      if (FCollection != null && FCollection.FUpdateCount == 0)
        FCollection.Update(AllItems ? null : this);
    }

    protected internal virtual string GetDisplayName()
    {
      return GetType().Name;
    }

    protected internal virtual void SetDisplayName([In] string Value)
    {
      Changed(false);
    }

    public string DisplayName
    {
      get { return GetDisplayName(); }
      set { SetDisplayName(value); }
    }

    protected internal virtual MarshalByRefObject GetOwner()
    {
      return FCollection;
    }

    public virtual string GetNamePath()
    {
      return FCollection == null ? GetType().Name
        : string.Format("{0}[{1}]", FCollection.GetNamePath(), Index);
    }

    public virtual void Assign(MarshalByRefObject Source)
    {
      TPersistentHelper.Assign(this, Source);
    }

    protected internal virtual void AssignTo(MarshalByRefObject Dest)
    {
      TPersistentHelper.AssignTo(this, Dest);
    }

    protected internal virtual void DefineProperties(TFiler Filer) { }

    public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

    public static string ClassName(Elrevia.Delphi.ClassRef Self)
    {
      return Type.GetTypeFromHandle(Self.FInstanceTypeHandle).Name;
    }

    /// <summary>The item class reference: makes an item of the class it refers to in a collection.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ItemFactory : Elrevia.Delphi.ClassRef
    {
      public static TCollectionItem.ItemFactory Instance;

      public ItemFactory()
      {
        FInstanceTypeHandle = typeof(TCollectionItem).TypeHandle;
      }

      static ItemFactory()
      {
        Instance = new TCollectionItem.ItemFactory();
      }

      public virtual object akz(TCollection Collection)
      {
        return Create(Collection);
      }

      public virtual object Create(TCollection Collection)
      {
        return Activator.CreateInstance(Type.GetTypeFromHandle(FInstanceTypeHandle), new object[] { Collection });
      }
    }

    /// <summary>The same class reference under the names the item classes use.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class li : TCollectionItem.ItemFactory
    {
      public static TCollectionItem.li bph;
      public li() { FClassParent = TCollectionItem.ItemFactory.Instance; }
      static li() { bph = new TCollectionItem.li(); }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class CollectionItemFactory : TCollectionItem.li
    {
      public static new TCollectionItem.CollectionItemFactory Instance;
      public CollectionItemFactory() { FClassParent = TCollectionItem.li.bph; }
      static CollectionItemFactory() { Instance = new TCollectionItem.CollectionItemFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TCollection : MarshalByRefObject, IDisposable
  {
    internal TCollectionItem.ItemFactory FItemClass;
    internal TList FItems = new TList();
    internal int FUpdateCount;
    internal int FNextID;

    public TCollection(TCollectionItem.ItemFactory ItemClass)
    {
      FItemClass = ItemClass;
    }

    static TCollection()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    public virtual void Dispose()
    {
      FUpdateCount = 1;
      Clear();
    }

    /// <summary>
    /// Unlike Delphi's TCollection.InsertItem, this accepts an item of any class without checking
    /// it against FItemClass, and it has no SetItemName step between assigning the ID and
    /// notifying.
    /// </summary>
    internal void InsertItem(TCollectionItem Item)
    {
      FItems.Add(Item);
      Item.FCollection = this;
      Item.FID = FNextID++;
      Notify(Item, TCollectionNotification.cnAdded);
      Changed();
    }

    internal void RemoveItem(TCollectionItem Item)
    {
      Notify(Item, TCollectionNotification.cnExtracting);
      if (ReferenceEquals(Item, FItems.Last()))
        FItems.Delete(FItems.Count - 1);
      else
        FItems.Remove(Item);
      Item.FCollection = null;
      Changed();
    }

    /// <summary>
    /// This is empty here. Delphi's TCollection.Notify passes cnAdded to Added and cnDeleting to
    /// Deleting, which this stub does not declare.
    /// </summary>
    protected internal virtual void Notify(TCollectionItem Item, TCollectionNotification Action) { }

    protected internal void Changed()
    {
      if (FUpdateCount == 0) Update(null);
    }

    /// <summary>Called after a change; Item is null when the whole collection changed.</summary>
    protected internal virtual void Update(TCollectionItem Item) { }

    public int UpdateCount { get { return FUpdateCount; } }
    public virtual void BeginUpdate() { FUpdateCount++; }

    public virtual void EndUpdate()
    {
      FUpdateCount--;
      Changed();
    }

    public TCollectionItem Add()
    {
      return (TCollectionItem)FItemClass.akz(this);
    }

    public TCollectionItem Insert(int Index)
    {
      TCollectionItem Result = Add();
      Result.Index = Index;
      return Result;
    }

    public void Clear()
    {
      if (FItems.Count == 0) return;
      BeginUpdate();
      try
      {
        while (FItems.Count > 0)
          Elrevia.Delphi.TObjectHelper.Free(FItems.Last());
      }
      finally { EndUpdate(); }
    }

    public void Delete(int Index)
    {
      Notify((TCollectionItem)FItems[Index], TCollectionNotification.cnDeleting);
      Elrevia.Delphi.TObjectHelper.Free(FItems[Index]);
    }

    public TCollectionItem FindItemID(int ID)
    {
      for (int I = 0; I < FItems.Count; I++)
      {
        TCollectionItem Item = (TCollectionItem)FItems[I];
        if (Item.FID == ID) return Item;
      }
      return null;
    }

    public int Count { get { return FItems.Count; } }

    public TCollectionItem this[int Index]
    {
      get { return (TCollectionItem)FItems[Index]; }
      set { ((TCollectionItem)FItems[Index]).Assign(value); }
    }

    public TCollectionItem get_Items(int Index) { return this[Index]; }

    protected internal TCollectionItem GetItem(int Index) { return this[Index]; }
    protected internal void SetItem(int Index, TCollectionItem Value) { this[Index] = Value; }

    public void set_Items(int Index, TCollectionItem Value) { this[Index] = Value; }

    public TCollectionItem.ItemFactory ItemClass { get { return FItemClass; } }

    protected internal virtual int GetAttrCount() { return 0; }

    protected internal virtual string GetAttr(int Index) { return string.Empty; }

    protected internal virtual string GetItemAttr(int Index, int ItemIndex)
    {
      return Index == 0 ? this[ItemIndex].DisplayName : string.Empty;
    }

    protected internal virtual MarshalByRefObject GetOwner() { return null; }

    public MarshalByRefObject Owner { get { return GetOwner(); } }

    public virtual string GetNamePath()
    {
      return TPersistentHelper.GetNamePath(this);
    }

    public virtual void Assign(MarshalByRefObject Source)
    {
      TCollection S = Source as TCollection;
      if (S == null)
      {
        TPersistentHelper.Assign(this, Source);
        return;
      }
      BeginUpdate();
      try
      {
        Clear();
        for (int I = 0; I < S.Count; I++) Add().Assign(S[I]);
      }
      finally { EndUpdate(); }
    }

    protected internal virtual void AssignTo(MarshalByRefObject Dest)
    {
      TPersistentHelper.AssignTo(this, Dest);
    }

    protected internal virtual void DefineProperties(TFiler Filer) { }

    public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

    public static string ClassName(Elrevia.Delphi.ClassRef Self)
    {
      return Type.GetTypeFromHandle(Self.FInstanceTypeHandle).Name;
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class lg : Elrevia.Delphi.ClassRef
    {
      public static TCollection.lg bpe;
      public lg() { FInstanceTypeHandle = typeof(TCollection).TypeHandle; }
      static lg() { bpe = new TCollection.lg(); }
    }

    /// <summary>The same class reference under the name the collection classes use.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class CollectionFactory : TCollection.lg
    {
      public static TCollection.CollectionFactory Instance;
      public CollectionFactory() { FClassParent = TCollection.lg.bpe; }
      static CollectionFactory() { Instance = new TCollection.CollectionFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TOwnedCollection : TCollection
  {
    internal MarshalByRefObject FOwner;

    public TOwnedCollection(MarshalByRefObject AOwner, TCollectionItem.ItemFactory ItemClass) : base(ItemClass)
    {
      FOwner = AOwner;
    }

    protected internal override MarshalByRefObject GetOwner()
    {
      return FOwner;
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class OwnedCollectionFactory : TCollection.CollectionFactory
    {
      public static new TOwnedCollection.OwnedCollectionFactory Instance;
      public OwnedCollectionFactory() { FInstanceTypeHandle = typeof(TOwnedCollection).TypeHandle; FClassParent = TCollection.CollectionFactory.Instance; }
      static OwnedCollectionFactory() { Instance = new TOwnedCollection.OwnedCollectionFactory(); }
    }
  }
}
