// Stand-in for the Delphi VCL runtime: TObjectList, TOrderedList (Contnrs), TThreadList and TBits
// (Classes), written from the kernel's callers.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
  public class TObjectList : TList
  {
    internal bool FOwnsObjects;

    public TObjectList() : this(true) { }

    public TObjectList(bool AOwnsObjects)
    {
      FOwnsObjects = AOwnsObjects;
    }

    static TObjectList()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
    }

    /// <summary>An owning list frees each object that is deleted from it (not one that is extracted).</summary>
    protected internal override void Notify(object Instance, TListNotification Action)
    {
      if (FOwnsObjects && Action == TListNotification.lnDeleted)
        Elrevia.Delphi.TObjectHelper.Free(Instance);
      base.Notify(Instance, Action);
    }

    public bool OwnsObjects
    {
      get { return FOwnsObjects; }
      set { FOwnsObjects = value; }
    }

    public int IndexOf(object AObject, bool AExact)
    {
      if (!AExact) return IndexOf(AObject);
      for (int I = 0; I < Count; I++)
        if (ReferenceEquals(this[I], AObject)) return I;
      return -1;
    }

    public int FindInstanceOf(Type AClass, bool AExact = true, int AStartAt = 0)
    {
      for (int I = AStartAt; I < Count; I++)
      {
        object O = this[I];
        if (O != null && (AExact ? O.GetType() == AClass : AClass.IsInstanceOfType(O))) return I;
      }
      return -1;
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ov : TList.TListClass
    {
      public static TObjectList.ov bzf;

      public ov()
      {
        FInstanceTypeHandle = typeof(TObjectList).TypeHandle;
        FClassParent = TList.TListClass.SharedInstance;
      }

      static ov()
      {
        bzf = new TObjectList.ov();
      }

      public override object CreateInstance()
      {
        return new TObjectList();
      }
    }
  }

  /// <summary>The common base of TStack and TQueue: PushItem says where a new item goes.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
  public abstract class TOrderedList : IDisposable
  {
    internal TList FList = new TList();

    static TOrderedList()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
    }

    protected internal abstract void PushItem(object AItem);

    protected internal virtual object PopItem()
    {
      object Result = PeekItem();
      FList.Delete(FList.Count - 1);
      return Result;
    }

    protected internal virtual object PeekItem()
    {
      return FList[FList.Count - 1];
    }

    protected internal TList List
    {
      get { return FList; }
    }

    public virtual void Dispose()
    {
      FList.Dispose();
    }

    public int Count() { return FList.Count; }

    public bool AtLeast(int ACount) { return FList.Count >= ACount; }

    public object Push(object AItem)
    {
      PushItem(AItem);
      return AItem;
    }

    public object Pop() { return PopItem(); }

    public object Peek() { return PeekItem(); }

    public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class OrderedListClassFactory : Elrevia.Delphi.ClassRef
    {
      public static TOrderedList.OrderedListClassFactory bzi;

      public OrderedListClassFactory()
      {
        FInstanceTypeHandle = typeof(TOrderedList).TypeHandle;
      }

      static OrderedListClassFactory()
      {
        bzi = new TOrderedList.OrderedListClassFactory();
      }
    }

    /// <summary>The same class reference under the name TQueue uses.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class TOrderedListMeta : TOrderedList.OrderedListClassFactory
    {
      public static TOrderedList.TOrderedListMeta Instance;

      public TOrderedListMeta()
      {
        FClassParent = TOrderedList.OrderedListClassFactory.bzi;
      }

      static TOrderedListMeta()
      {
        Instance = new TOrderedList.TOrderedListMeta();
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TThreadList : IDisposable
  {
    internal TList FList = new TList();
    internal TDuplicates FDuplicates = TDuplicates.dupIgnore;

    public void Dispose()
    {
      LockList();
      try { FList.Dispose(); }
      finally { UnlockList(); }
    }

    public void Add(object Item)
    {
      LockList();
      try
      {
        if (FDuplicates == TDuplicates.dupAccept || FList.IndexOf(Item) == -1)
          FList.Add(Item);
        else if (FDuplicates == TDuplicates.dupError)
          throw new EListError("List does not allow duplicates");
      }
      finally { UnlockList(); }
    }

    public void Clear()
    {
      LockList();
      try { FList.Clear(); }
      finally { UnlockList(); }
    }

    public void Remove(object Item)
    {
      LockList();
      try { FList.Remove(Item); }
      finally { UnlockList(); }
    }

    public TList LockList()
    {
      System.Threading.Monitor.Enter(this);
      return FList;
    }

    public void UnlockList()
    {
      System.Threading.Monitor.Exit(this);
    }

    public TDuplicates Duplicates
    {
      get { return FDuplicates; }
      set { FDuplicates = value; }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TBits
  {
    internal System.Collections.BitArray FBits = new System.Collections.BitArray(0);

    public int Size
    {
      get { return FBits.Length; }
      set { FBits.Length = value; }
    }

    /// <summary>Reading past the end gives false; writing past it grows the set.</summary>
    public bool this[int Index]
    {
      get
      {
        if (Index < 0) throw new EBitsError("Bits index out of range");
        // Delphi's TBits raises EBitsError for any index at or beyond Size; this stub raises only
        // for a negative index and otherwise answers false past the end.
        return Index < FBits.Length && FBits[Index];
      }
      set
      {
        if (Index < 0) throw new EBitsError("Bits index out of range");
        if (Index >= FBits.Length) FBits.Length = Index + 1;
        FBits[Index] = value;
      }
    }

    /// <summary>Index of the first false bit (Size when all are set).</summary>
    public int OpenBit()
    {
      for (int I = 0; I < FBits.Length; I++)
        if (!FBits[I]) return I;
      return FBits.Length;
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EBitsError : Exception
  {
    public EBitsError(string message) : base(message) { }
  }
}
