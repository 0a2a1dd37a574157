// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes: TStrings, TStringList and the list
// event delegates), written from the kernel's callers. Only the members the kernel calls.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Elrevia.Vcl
{
  public delegate void TNotifyEvent(object Sender);
  public delegate void TGetStrProc(string S);
  public delegate int TListSortCompare(object Item1, object Item2);
  public delegate int TStringListSortCompare(TStringList List, int Index1, int Index2);

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public abstract class TStrings : MarshalByRefObject
  {
    internal int FUpdateCount;
    internal char FDelimiter = ',';
    internal char FQuoteChar = '"';
    internal char FNameValueSeparator = '=';

    protected internal abstract string Get(int Index);
    protected internal abstract int GetCount();
    protected internal virtual object GetObject(int Index) { return null; }
    protected internal virtual void PutObject(int Index, object AObject) { }

    protected internal virtual void Put(int Index, string S)
    {
      object O = GetObject(Index);
      BeginUpdate();
      try
      {
        Delete(Index);
        InsertObject(Index, S, O);
      }
      finally { EndUpdate(); }
    }

    public string get_Strings(int Index) { return Get(Index); }
    public void set_Strings(int Index, string Value) { Put(Index, Value); }
    public object get_Objects(int Index) { return GetObject(Index); }
    public void set_Objects(int Index, object Value) { PutObject(Index, Value); }
    public int Count { get { return GetCount(); } }
    public abstract void Insert(int Index, string S);
    public abstract void Delete(int Index);
    public abstract void Clear();

    public string this[int Index]
    {
      get { return get_Strings(Index); }
      set { set_Strings(Index, value); }
    }

    public virtual int Add(string S)
    {
      int Result = Count;
      Insert(Result, S);
      return Result;
    }

    public virtual int AddObject(string S, object AObject)
    {
      int Result = Add(S);
      set_Objects(Result, AObject);
      return Result;
    }

    public void Append(string S) { Add(S); }

    public virtual void InsertObject(int Index, string S, object AObject)
    {
      Insert(Index, S);
      set_Objects(Index, AObject);
    }

    public virtual void AddStrings(TStrings Strings)
    {
      BeginUpdate();
      try
      {
        for (int I = 0; I < Strings.Count; I++)
          AddObject(Strings.get_Strings(I), Strings.get_Objects(I));
      }
      finally { EndUpdate(); }
    }

    public virtual void Assign(object Source)
    {
      TStrings S = Source as TStrings;
      // A source that is not a TStrings always throws here. In Delphi, TStrings.Assign hands such
      // a source on to TPersistent.Assign, which lets the source's own AssignTo copy itself into
      // the list before raising the same error.
      if (S == null)
        throw new Elrevia.Delphi.EConvertError(string.Format("Cannot assign a {0} to a {1}",
          Source == null ? "nil" : Source.GetType().Name, GetType().Name));
      BeginUpdate();
      try
      {
        Clear();
        FDelimiter = S.FDelimiter;
        FQuoteChar = S.FQuoteChar;
        FNameValueSeparator = S.FNameValueSeparator;
        AddStrings(S);
      }
      finally { EndUpdate(); }
    }

    public void BeginUpdate()
    {
      if (FUpdateCount == 0) SetUpdateState(true);
      FUpdateCount++;
    }

    public void EndUpdate()
    {
      FUpdateCount--;
      if (FUpdateCount == 0) SetUpdateState(false);
    }

    protected internal virtual void SetUpdateState(bool Updating) { }

    public virtual void Exchange(int Index1, int Index2)
    {
      BeginUpdate();
      try
      {
        string S = get_Strings(Index1);
        object O = get_Objects(Index1);
        set_Strings(Index1, get_Strings(Index2));
        set_Objects(Index1, get_Objects(Index2));
        set_Strings(Index2, S);
        set_Objects(Index2, O);
      }
      finally { EndUpdate(); }
    }

    public virtual void Move(int CurIndex, int NewIndex)
    {
      if (CurIndex == NewIndex) return;
      BeginUpdate();
      try
      {
        string S = get_Strings(CurIndex);
        object O = get_Objects(CurIndex);
        Delete(CurIndex);
        InsertObject(NewIndex, S, O);
      }
      finally { EndUpdate(); }
    }

    protected internal virtual int CompareStrings(string S1, string S2)
    {
      return string.Compare(S1, S2, StringComparison.CurrentCultureIgnoreCase);
    }

    public virtual int IndexOf(string S)
    {
      for (int I = 0; I < Count; I++)
        if (CompareStrings(get_Strings(I), S) == 0) return I;
      return -1;
    }

    public virtual int IndexOfName(string Name)
    {
      for (int I = 0; I < Count; I++)
      {
        string S = get_Strings(I);
        int P = S.IndexOf(FNameValueSeparator);
        if (P >= 0 && CompareStrings(S.Substring(0, P), Name) == 0) return I;
      }
      return -1;
    }

    public virtual int IndexOfObject(object AObject)
    {
      for (int I = 0; I < Count; I++)
        if (object.Equals(get_Objects(I), AObject)) return I;
      return -1;
    }

    public string get_Names(int Index)
    {
      string S = get_Strings(Index);
      int P = S.IndexOf(FNameValueSeparator);
      return P >= 0 ? S.Substring(0, P) : string.Empty;
    }

    public string get_ValueFromIndex(int Index)
    {
      string S = get_Strings(Index);
      int P = S.IndexOf(FNameValueSeparator);
      return P >= 0 ? S.Substring(P + 1) : string.Empty;
    }

    public string get_Values(string Name)
    {
      int I = IndexOfName(Name);
      return I >= 0 ? get_ValueFromIndex(I) : string.Empty;
    }

    public void set_Values(string Name, string Value)
    {
      int I = IndexOfName(Name);
      if (string.IsNullOrEmpty(Value))
      {
        if (I >= 0) Delete(I);
        return;
      }
      if (I < 0) I = Add(string.Empty);
      set_Strings(I, Name + FNameValueSeparator + Value);
    }

    /// <summary>Named indexed properties (Values[...], Names[...]) as the callers write them.</summary>
    public TStringsValues Values { get { return new TStringsValues(this); } }
    public TStringsNames Names { get { return new TStringsNames(this); } }

    public string Text
    {
      get
      {
        StringBuilder B = new StringBuilder();
        for (int I = 0; I < Count; I++) B.Append(get_Strings(I)).Append("\r\n");
        return B.ToString();
      }
      set
      {
        BeginUpdate();
        try
        {
          Clear();
          if (value == null) return;
          using (StringReader R = new StringReader(value))
          {
            string L;
            while ((L = R.ReadLine()) != null) Add(L);
          }
        }
        finally { EndUpdate(); }
      }
    }

    public char Delimiter { get { return FDelimiter; } set { FDelimiter = value; } }
    public char QuoteChar { get { return FQuoteChar; } set { FQuoteChar = value; } }
    public char NameValueSeparator { get { return FNameValueSeparator; } set { FNameValueSeparator = value; } }

    public string DelimitedText
    {
      get
      {
        StringBuilder B = new StringBuilder();
        for (int I = 0; I < Count; I++)
        {
          if (I > 0) B.Append(FDelimiter);
          string S = get_Strings(I);
          bool Quote = S.Length == 0 && Count == 1;
          foreach (char C in S)
            if (C <= ' ' || C == FDelimiter || C == FQuoteChar) { Quote = true; break; }
          if (Quote)
            B.Append(FQuoteChar).Append(S.Replace(FQuoteChar.ToString(), new string(FQuoteChar, 2))).Append(FQuoteChar);
          else
            B.Append(S);
        }
        return B.ToString();
      }
      set
      {
        BeginUpdate();
        try
        {
          Clear();
          if (value == null) return;
          int P = 0;
          int N = value.Length;
          while (P < N && value[P] > '\0' && value[P] <= ' ') P++;
          while (P < N)
          {
            StringBuilder S = new StringBuilder();
            if (value[P] == FQuoteChar)
            {
              P++;
              while (P < N)
              {
                if (value[P] == FQuoteChar)
                {
                  if (P + 1 < N && value[P + 1] == FQuoteChar) { S.Append(FQuoteChar); P += 2; continue; }
                  P++;
                  break;
                }
                S.Append(value[P++]);
              }
            }
            else
            {
              while (P < N && value[P] > ' ' && value[P] != FDelimiter) S.Append(value[P++]);
            }
            Add(S.ToString());
            while (P < N && value[P] > '\0' && value[P] <= ' ') P++;
            if (P < N && value[P] == FDelimiter)
            {
              int P1 = P;
              P++;
              while (P < N && value[P] > '\0' && value[P] <= ' ') P++;
              // A delimiter followed only by blanks to the end also adds an empty string here: "a,
              // " gives "a" and "". Delphi adds the empty string only when the delimiter is the
              // very last character, so it turns "a, " into "a" alone.
              if (P >= N && P1 < N) Add(string.Empty);
            }
          }
        }
        finally { EndUpdate(); }
      }
    }

    public string CommaText
    {
      get
      {
        char D = FDelimiter, Q = FQuoteChar;
        FDelimiter = ','; FQuoteChar = '"';
        try { return DelimitedText; }
        finally { FDelimiter = D; FQuoteChar = Q; }
      }
      set
      {
        char D = FDelimiter, Q = FQuoteChar;
        FDelimiter = ','; FQuoteChar = '"';
        try { DelimitedText = value; }
        finally { FDelimiter = D; FQuoteChar = Q; }
      }
    }

    public virtual void LoadFromStream(TStream Stream)
    {
      long Size = Stream.Size - Stream.Position;
      byte[] Buffer = new byte[Size];
      Stream.ReadBuffer(ref Buffer, (int)Size);
      Text = Encoding.Default.GetString(Buffer);
    }

    /// <summary>The rest of the stream read as text in the given encoding.</summary>
    public virtual void LoadFromStream(TStream Stream, Encoding AEncoding)
    {
      long Size = Stream.Size - Stream.Position;
      byte[] Buffer = new byte[Size];
      Stream.ReadBuffer(ref Buffer, (int)Size);
      Text = (AEncoding ?? Encoding.Default).GetString(Buffer);
    }

    public virtual void SaveToStream(TStream Stream)
    {
      byte[] Buffer = Encoding.Default.GetBytes(Text);
      Stream.WriteBuffer(Buffer, Buffer.Length);
    }

    public virtual void LoadFromFile(string FileName)
    {
      Text = File.ReadAllText(FileName, Encoding.Default);
    }

    public virtual void SaveToFile(string FileName)
    {
      File.WriteAllText(FileName, Text, Encoding.Default);
    }

    public TStringsEnumerator GetEnumerator()
    {
      return new TStringsEnumerator(this);
    }

    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
  }

  /// <summary>The Values[Name] property of a TStrings.</summary>
  public sealed class TStringsValues
  {
    private readonly TStrings FOwner;
    internal TStringsValues(TStrings AOwner) { FOwner = AOwner; }
    public string this[string Name]
    {
      get { return FOwner.get_Values(Name); }
      set { FOwner.set_Values(Name, value); }
    }
  }

  /// <summary>The Names[Index] property of a TStrings.</summary>
  public sealed class TStringsNames
  {
    private readonly TStrings FOwner;
    internal TStringsNames(TStrings AOwner) { FOwner = AOwner; }
    public string this[int Index] { get { return FOwner.get_Names(Index); } }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TStringList : TStrings, IDisposable
  {
    internal struct TStringItem
    {
      public string FString;
      public object FObject;
    }

    internal List<TStringItem> FList = new List<TStringItem>();
    internal bool FSorted;
    internal bool FCaseSensitive;
    internal TDuplicates FDuplicates;
    // Delphi events are properties: the kernel assigns them (list.OnChange = handler).
    public TNotifyEvent OnChange { get; set; }
    public TNotifyEvent OnChanging { get; set; }

    public TStringList() { }

    static TStringList()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    public virtual void Dispose()
    {
      FList.Clear();
    }

    protected internal virtual void Changed()
    {
      if (FUpdateCount == 0 && OnChange != null) OnChange(this);
    }

    protected internal virtual void Changing()
    {
      if (FUpdateCount == 0 && OnChanging != null) OnChanging(this);
    }

    protected internal override void SetUpdateState(bool Updating)
    {
      if (Updating) Changing(); else Changed();
    }

    private void CheckIndex(int Index, int Max)
    {
      if (Index < 0 || Index > Max)
        throw new EStringListError(string.Format("List index out of bounds ({0})", Index));
    }

    protected internal override int GetCount() { return FList.Count; }

    public int Capacity
    {
      get { return FList.Capacity; }
      set { FList.Capacity = value; }
    }

    protected internal override string Get(int Index)
    {
      CheckIndex(Index, FList.Count - 1);
      return FList[Index].FString;
    }

    protected internal override void Put(int Index, string Value)
    {
      if (FSorted) throw new EStringListError("Operation not allowed on sorted list");
      CheckIndex(Index, FList.Count - 1);
      Changing();
      TStringItem It = FList[Index];
      It.FString = Value;
      FList[Index] = It;
      Changed();
    }

    protected internal override object GetObject(int Index)
    {
      CheckIndex(Index, FList.Count - 1);
      return FList[Index].FObject;
    }

    protected internal override void PutObject(int Index, object Value)
    {
      CheckIndex(Index, FList.Count - 1);
      Changing();
      TStringItem It = FList[Index];
      It.FObject = Value;
      FList[Index] = It;
      Changed();
    }

    public override int Add(string S)
    {
      return AddObject(S, null);
    }

    public override int AddObject(string S, object AObject)
    {
      int Result;
      if (!FSorted)
        Result = FList.Count;
      else if (Find(S, out Result))
      {
        switch (FDuplicates)
        {
          case TDuplicates.dupIgnore: return Result;
          case TDuplicates.dupError: throw new EStringListError("String list does not allow duplicates");
        }
      }
      InsertItem(Result, S, AObject);
      return Result;
    }

    public override void Insert(int Index, string S)
    {
      InsertObject(Index, S, null);
    }

    public override void InsertObject(int Index, string S, object AObject)
    {
      if (FSorted) throw new EStringListError("Operation not allowed on sorted list");
      CheckIndex(Index, FList.Count);
      InsertItem(Index, S, AObject);
    }

    protected internal virtual void InsertItem(int Index, string S, object AObject)
    {
      Changing();
      TStringItem It;
      It.FString = S;
      It.FObject = AObject;
      FList.Insert(Index, It);
      Changed();
    }

    public override void Delete(int Index)
    {
      CheckIndex(Index, FList.Count - 1);
      Changing();
      FList.RemoveAt(Index);
      Changed();
    }

    public override void Clear()
    {
      if (FList.Count == 0) return;
      Changing();
      FList.Clear();
      Changed();
    }

    public override void Exchange(int Index1, int Index2)
    {
      CheckIndex(Index1, FList.Count - 1);
      CheckIndex(Index2, FList.Count - 1);
      Changing();
      TStringItem T = FList[Index1];
      FList[Index1] = FList[Index2];
      FList[Index2] = T;
      Changed();
    }

    protected internal override int CompareStrings(string S1, string S2)
    {
      return FCaseSensitive
        ? string.Compare(S1, S2, StringComparison.CurrentCulture)
        : string.Compare(S1, S2, StringComparison.CurrentCultureIgnoreCase);
    }

    /// <summary>
    /// Binary search of a sorted list. Index gets the position of S, or where it would be
    /// inserted; with dupAccept the first of equal strings is found.
    /// </summary>
    public virtual bool Find(string S, out int Index)
    {
      bool Result = false;
      int L = 0, H = FList.Count - 1;
      while (L <= H)
      {
        int I = (L + H) >> 1;
        int C = CompareStrings(FList[I].FString, S);
        if (C < 0)
          L = I + 1;
        else
        {
          H = I - 1;
          if (C == 0)
          {
            Result = true;
            if (FDuplicates != TDuplicates.dupAccept) L = I;
          }
        }
      }
      Index = L;
      return Result;
    }

    public override int IndexOf(string S)
    {
      if (!FSorted) return base.IndexOf(S);
      int Result;
      return Find(S, out Result) ? Result : -1;
    }

    public virtual void CustomSort(TStringListSortCompare Compare)
    {
      // Delphi's CustomSort does nothing while Sorted is true and orders ties in no fixed way,
      // since it uses a quicksort. This stub sorts a list whose Sorted is true as well, so a
      // CustomSort on such a list can leave it out of the order that Find relies on.
      if (FList.Count < 2) return;
      Changing();
      // A stable merge order keeps equal strings in the order they were added.
      int[] Order = new int[FList.Count];
      for (int I = 0; I < Order.Length; I++) Order[I] = I;
      List<TStringItem> Old = new List<TStringItem>(FList);
      Comparison<int> Cmp = (A, B) =>
      {
        int C = Compare(this, A, B);
        return C != 0 ? C : A.CompareTo(B);
      };
      Array.Sort(Order, Cmp);
      for (int I = 0; I < Order.Length; I++) FList[I] = Old[Order[I]];
      Changed();
    }

    public virtual void Sort()
    {
      CustomSort((List, A, B) => List.CompareStrings(List.FList[A].FString, List.FList[B].FString));
    }

    public bool Sorted
    {
      get { return FSorted; }
      set
      {
        if (FSorted == value) return;
        if (value) Sort();
        FSorted = value;
      }
    }

    public bool CaseSensitive
    {
      get { return FCaseSensitive; }
      set
      {
        if (FCaseSensitive == value) return;
        FCaseSensitive = value;
        if (FSorted) Sort();
      }
    }

    public TDuplicates Duplicates
    {
      get { return FDuplicates; }
      set { FDuplicates = value; }
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [CLSCompliant(false)]
    public class qp : Elrevia.Delphi.ClassRef
    {
      public static TStringList.qp ccm;

      public qp()
      {
        FInstanceTypeHandle = typeof(TStringList).TypeHandle;
      }

      static qp()
      {
        ccm = new TStringList.qp();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TStringList).TypeHandle);
      }

      public virtual object CreateInstance()
      {
        return new TStringList();
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EStringListError : EListError
  {
    public EStringListError() : base() { }
    public EStringListError(string message) : base(message) { }
    public EStringListError(string message, Exception innerException) : base(message, innerException) { }
  }
}
