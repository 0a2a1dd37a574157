/*
 * Turns named query parameters into positional ones and keeps them in two collection types.
 * TParameters belongs to a TADOCommand and mirrors its items into that command object's provider
 * parameter list. TParams is a plain collection with an optional owner. Both rewrite SQL by
 * replacing each :name marker with '?', can rebuild their items from the names found, find items
 * by name, and read or write several values at once through a semicolon-separated name list.
 * TParameters pushes items to the provider only after Update has set its modified flag, and
 * reloads them through Refresh; TParams can load items from a binary stream.
 */
namespace Elrevia.Vcl
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using Math = System.Math;
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using System.Text;
  using ConstantTables;
  using CharBuffers;

  /// <summary>
  ///   <para>A list of parameters for a query execution.</para>
  ///   <para>TParameters is a zero-based collection of parameter information, corresponding to the parameters of a parameterized query. TParameters is inherited from TOwnedCollection.</para>
  /// </summary>
  [TUnitName("Elrevia.Vcl.ADODB")]
  public partial class TParameters : TOwnedCollection
  {
    /// <summary>
    /// Set by Update whenever an item changes and cleared by AppendParameters once the provider
    /// list has been rebuilt, so unchanged parameters are not pushed again.
    /// </summary>
    internal bool isModified;

    static TParameters()
    {
      // Makes sure the ADODB class's static initialization has run before any TParameters member
      // uses its tables, such as ADODBType in Create_Parameter.
      RuntimeHelpers.RunClassConstructor(typeof(ADODB).TypeHandle);
    }

    /// <summary>
    ///   <para>Creates and initializes a list of parameters.</para>
    /// </summary>
    public TParameters(MarshalByRefObject AOwner, [TAliasType(typeof(TCollectionItem.ItemFactory))] TCollectionItem.ItemFactory ItemClass) : base(AOwner, ItemClass)
    {
    }

    /// <summary>
    /// TParameters: GetCommandOwner
    /// </summary>
    internal TADOCommand GetCommandOwner()
    {
      // The collection owner is cast straight to TADOCommand, so every command-related member
      // assumes the collection was created with a command as its owner.
      TADOCommand Result = (TADOCommand)(object)this.GetOwner();
      return Result;
    }

    /// <summary>
    /// TParameters: GetParameterAt
    /// </summary>
    internal TParameter GetParameterAt(int Index)
    {
      // The as-cast yields null instead of throwing if the stored item is not a TParameter.
      TParameter Result = base[Index] as TParameter;
      return Result;
    }

    /// <summary>
    /// TParameters: GetParameterCollection
    /// </summary>
    internal Parameters GetParameterCollection()
    {
      // Reaches through the owning command to its command object, so it works only once that
      // command object exists.
      Parameters Result = this.Command.CommandObject.Parameters;
      return Result;
    }

  /// <summary>
  /// TParameters: GetParamValues
  /// </summary>
    [return : Variant()]
    internal object GetParamValues(string ParamName)
    {
      int index;
      TList List;
      object Result;
      // Any semicolon switches to multi-name mode; for example "A;B" yields a two-slot variant
      // array holding A.Value then B.Value.
      if ((Elrevia.Delphi.Units.System.Pos(";", ParamName) != 0))
      {
        List = new TList();
        try
        {
          GetParamList(List, ParamName);
          // The array bounds run from 0 to Count-1, one slot per listed name in list order; a name
          // that occurs twice fills two slots.
          Result = Variants.VarArrayCreate(new int[]{0, (List.Count - 1)}, 12);
          for (index = 0; index < List.Count; index++)
          {
            // The list is filled by GetParamList through ParamByName, so an unknown name is
            // reported there before any slot is written.
            VariantHelper.set_Items(Result, new int[]{index}, (List[index] as TParameter).Value);
          }
        }
        finally
        {
          List.Free();
        }

      }
      else
      {
        // A single name goes through ParamByName, so an unknown name is reported as a database
        // error and is not returned as null.
        Result = ParamByName(ParamName).Value;
      }

      return Result;
    }

    /// <summary>
    /// TParameters: SetParameterAt
    /// </summary>
    internal void SetParameterAt(int Index, TParameter Value)
    {
      this.SetItem(Index, Value);
    }

    /// <summary>
    /// TParameters: SetParamValues
    /// </summary>
    internal void SetParamValues(string ParamName, [Variant()] object Value)
    {
      int I;
      TList List;
      if ((Elrevia.Delphi.Units.System.Pos(";", ParamName) != 0))
      {
        List = new TList();
        try
        {
          GetParamList(List, ParamName);
          // Element indexes start at 0 and follow the list order, so "A;B" with [1, 2] sets A to 1
          // and B to 2.
          for (I = 0; I < List.Count; I++)
          {
            (List[I] as TParameter).Value = VariantHelper.get_Items(Value, new int[]{I});
          }
        }
        finally
        {
          List.Free();
        }

      }
      else
      {
        // Without a semicolon the whole Value, even an array, is assigned to the one named
        // parameter.
        ParamByName(ParamName).Value = Value;
      }

    }


  /// <summary>
  /// TParameters: ParseSQL
  /// </summary>
    public string ParseSQL(string SQL, bool DoCreate)
    {
      string Result;
      bool lQuote;
      bool lTerminator;
      CharBuffer ParamFlags;
      StringBuilder Text;
      int I;
      int StartPos;
      string ParamName;
      lQuote = false;
      lTerminator = false;
      ParamFlags = default(CharBuffer);
      // A NUL sentinel is appended so reading the character after a trailing ':' and scanning to
      // the end of a name always stay inside the buffer; Text and ParamFlags.Buffer are the same
      // builder.
      ParamFlags.Buffer = new StringBuilder(String.Concat(SQL, "\0"));
      Text = ParamFlags.Buffer;
      if (DoCreate)
      {
        // With DoCreate the old items are dropped first, so the resulting list has exactly one
        // item per marker found, in textual order.
        this.Clear();
      }

      I = 0;
      do
      {
        ParamFlags.Symbol = Text[I];
        // A colon starts a marker only outside quotes and only when not doubled; for example
        // "a=:id" is handled here, while "x::int" goes to the next branch.
        if ((((ParamFlags.Symbol == ':') && !lQuote) && (Text[(I + 1)] != ':')))
        {
          StartPos = I;
          // Scans the name until the sentinel or a character IsParamFlag accepts, but keeps going
          // inside quotes so a quoted name may contain such characters.
          while (((ParamFlags.Symbol != '\0') && (lQuote || !IsParamFlag(ref ParamFlags))))
          {
            I++;
            ParamFlags.Symbol = Text[I];
            // A quote right after the colon marks the name as quoted; lTerminator later routes
            // extraction through GetStringAftherComment to drop the quote characters.
            if (IsCommentChar(ref ParamFlags))
            {
              lQuote = (lQuote ^ true);
              if ((I == (StartPos + 1)))
              {
                lTerminator = true;
              }

            }

          }

          // Temporarily ends the text at the name's end so both extraction paths can scan up to
          // this NUL.
          Text[I] = '\0';
          if (lTerminator)
          {
            ParamName = GetStringAftherComment(ref ParamFlags, (StartPos + 1));
            lTerminator = false;
          }
          else
          {
            int iii;
            // Finds the NUL just placed; the name is everything between the colon and it.
            for (iii = StartPos + 1; Text[iii] != 0; iii++)
            {
            }

            ParamName = Text.ToString(StartPos + 1, iii - StartPos - 1);
          }

          if (DoCreate)
          {
            // Duplicate markers produce duplicate items, because names are not checked against
            // ones already added.
            this.AddParameter().Name = ParamName;
          }

          Text[I] = ParamFlags.Symbol;
          Text[StartPos] = '?';
          StartPos++;
          Text.Remove(StartPos, (I - StartPos));
          // Resumes right after the '?', so the terminating character is examined next as ordinary
          // text.
          I = StartPos;
        }
        else if ((((ParamFlags.Symbol == ':') && !lQuote) && (Text[(I + 1)] == ':')))
        {
          // Removing one colon of a doubled pair leaves a literal ':'; the following I++ then
          // steps over the remaining colon, so "x::int" becomes "x:int".
          Text.Remove(I, 1);
        }
        else if (IsCommentChar(ref ParamFlags))
        {
          // Quote characters outside a marker toggle the quoted state so colons inside string
          // literals are left alone.
          lQuote = (lQuote ^ true);
        }

        I++;
      } while (((ParamFlags.Symbol != '\0') && (I != Text.Length)));
      // Drops the sentinel added at the start when the scan stopped on it, so an empty SQL string
      // returns as empty.
      if ((ParamFlags.Symbol == '\0'))
      {
        Text.Length = (Text.Length - 1);
      }

      Result = Text.ToString();
      return Result;
    }


  /// <summary>
  /// TParameters: AppendParameters
  /// </summary>
    protected internal void AppendParameters()
    {
      int I;
      // Nothing is sent to the provider unless an item has changed since the last rebuild.
      if (this.Modified)
      {
        try
        {
          // A throwaway integer parameter named "_" is appended, then the provider list is emptied
          // from the last index downward so every index stays valid as items are deleted.
          this.ParameterCollection.Append(this.Create_Parameter("_", TFieldType.ftInteger, TParameterDirection.pdInput, 0));
          I = (this.ParameterCollection.Count - 1);
          if ((I >= 0))
          {
            do
            {
              this.ParameterCollection.Delete(OleVariantHelper.op_Implicit(I));
              I--;
            } while (I != -1);
          }

        }
        catch (System.Exception E)
        {
          // Any failure while emptying the list is absorbed: the exception object is stored then
          // cleared at once, and the re-append below still runs.
          object RuntimeException = (E is RuntimeWrappedException) ? ((RuntimeWrappedException)E).WrappedException : E;
          Elrevia.Delphi.Units.System.ExceptObject = RuntimeException;
          Elrevia.Delphi.Units.System.ExceptObject = null;
        }

        I = 0;
        if ((Count > 0))
        {
          do
          {
            // Re-adds each item's ParameterObject in collection order, so provider order matches
            // the item order.
            this.ParameterCollection.Append(this.get_Items(I).ParameterObject);
            I++;
          } while (I != Count);
        }

        // Cleared only inside the modified branch, after all items have been appended.
        this.isModified = false;
      }

    }


  /// <summary>
  /// TParameters: CreateParameter
  /// </summary>
    protected internal _Parameter Create_Parameter(string Name, TFieldType DataType, [DefaultParameterValue(TParameterDirection.pdInput)] TParameterDirection Direction, [DefaultParameterValue(0)] int Size)
    {
      // Converts the field type through the ADODB.ADODBType table and the direction through
      // SequenceTable.Values, both indexed by enum ordinal; the initial value is Null.
      _Parameter Result = this.Command.CommandObject.CreateParameter(Name, ADODB.ADODBType[(int)DataType], SequenceTable.Values[(int)Direction], Size, OleVariantHelper.op_Implicit(Variants.Null()));
      return Result;
    }


  /// <summary>
  /// TParameters: GetAttrCount
  /// </summary>
    protected internal override int GetAttrCount()
    {
      // Two attributes are reported, index 0 for the name and index 1 for the value, matching
      // GetAttr and GetItemAttr.
      int Result = 2;
      return Result;
    }


  /// <summary>
  /// TParameters: GetAttr
  /// </summary>
    protected internal override string GetAttr(int Index)
    {
      string Result;
      switch (Index)
      {
        case 0:
        {
          Result = ADOConst.sNameAttr;
          break;
        }

        case 1:
        {
          Result = ADOConst.sValueAttr;
          break;
        }

        default:
        {
          Result = "";
          break;
        }

      }

      return Result;
    }


  /// <summary>
  /// TParameters: GetItemAttr
  /// </summary>
    protected internal override string GetItemAttr(int Index, int ItemIndex)
    {
      string Result;
      switch (Index)
      {
        case 0:
        {
          Result = this.get_Items(ItemIndex).Name;
          // An unnamed item is shown by its position; for example the item at index 3 with an
          // empty name reports "3".
          if (String.IsNullOrEmpty(Result))
          {
            Result = ItemIndex.ToString();
          }

          break;
        }

        case 1:
        {
          // The value is converted to text with VarToStr.
          Result = Variants.VarToStr(this.get_Items(ItemIndex).Value);
          break;
        }

        default:
        {
          Result = "";
          break;
        }

      }

      return Result;
    }


  /// <summary>
  /// TParameters: InternalRefresh
  /// </summary>
    protected internal bool InternalRefresh()
    {
      bool Result;
      // BeginUpdate/EndUpdate bracket the clear and refill, and the finally block keeps the pair
      // balanced even when a load throws.
      this.BeginUpdate();
      try
      {
        this.Clear();
        // Chooses how to load items from the command's CommandType; both loaders append to the
        // cleared collection.
        if ((this.Command.CommandType == TCommandType.cmdText))
        {
          GetStoredProcParameters(this);
        }
        else
        {
          GetParametersFromCommand(this);
        }

        // True only when the load produced at least one parameter.
        Result = (this.Count > 0);
      }
      finally
      {
        this.EndUpdate();
      }

      return Result;
    }

    /// <summary>
    /// TParameters: Update
    /// </summary>
    protected internal override void Update(TCollectionItem Item)
    {
      // Any item change only marks the collection; the provider list is rebuilt later, in
      // AppendParameters.
      this.isModified = true;
    }

    /// <summary>
    /// TParameters: Modified
    /// </summary>
    /// <value>
    ///   <para>Read</para>
    /// </value>
    protected internal bool Modified
    {
        get
        {
        bool Result;
        Result = this.isModified;
        return Result;
      }
    }

    /// <summary>
    /// TParameters: AddParameter
    /// </summary>
    public TParameter AddParameter()
    {
      // Add creates the item through the collection's item factory, and the cast assumes that
      // factory produces TParameter items.
      TParameter Result = (TParameter)this.Add();
      return Result;
    }


  /// <summary>
  /// TParameters: AssignValues
  /// </summary>
    public void AssignValues(TParameters Value)
    {
      int I;
      TParameter V;
      I = 0;
      if ((Value.Count > 0))
      {
        do
        {
          // Matching is by name through FindParam; source items with no match are skipped, and
          // items present only here keep their values.
          V = this.FindParam(Value.get_Items(I).Name);
          if ((V != null))
          {
            V.Assign(Value.get_Items(I));
          }

          I++;
        } while (I != Value.Count);
      }
    }

    /// <summary>
    /// TParameters: CreateParameter
    /// </summary>
    public TParameter CreateParameter(string Name, TFieldType DataType, TParameterDirection Direction, int Size, [OleVariant()] object Value)
    {
      int ErrorCode;
      TParameter Result = AddParameter();
      Result.ParameterCache = this.Create_Parameter(Name, DataType, Direction, Size);
      // The value is copied through Variant2OleVariant unless it is an error variant carrying
      // exactly the code compared here, in which case the new provider parameter keeps the Null
      // value set by Create_Parameter.
      if ((!VariantHelper.IsError(OleVariantHelper.op_Implicit(Value), out ErrorCode) || (ErrorCode != (-2147352572))))
      {
        Result.ParameterCache.Value = ADODB.Variant2OleVariant(OleVariantHelper.op_Implicit(Value));
      }

      return Result;
    }


  /// <summary>
  /// TParameters: FindParam
  /// </summary>
    public TParameter FindParam(string Value)
    {
      TParameter Result;
      int I;
      // Returns the first item whose name CompareText reports equal, so with duplicate names later
      // items are never found here.
      for (I = 0; I < Count; I++)
      {
        Result = base[I] as TParameter;
        if ((SysUtils.CompareText(Result.Name, Value) == 0))
        {
          return Result;
        }

      }

      // Null signals no match; ParamByName turns that into an error.
      Result = null;
      return Result;
    }


  /// <summary>
  /// TParameters: GetParamList
  /// </summary>
    public void GetParamList(TList List, string ParamNames)
    {
      int Pos;
      Pos = 1;
      // Pos is 1-based and ExtractFieldName advances it past each name and its separator; a null
      // or empty string adds nothing.
      while (Pos <= (ParamNames == null ? 0 : ParamNames.Length))
      {
        List.Add(this.ParamByName(Elrevia.Vcl.Units.Db.ExtractFieldName(ParamNames, ref Pos)));
      }

    }


  /// <summary>
  /// TParameters: IsEqual
  /// </summary>
    public bool IsEqual(TParameters Value)
    {
      bool Result;
      int I;
      // Differing counts give false at once; equal counts are then compared item by item in
      // position order, so the same items in another order are not equal.
      Result = (Count == Value.Count);
      if (Result && (Count > 0))
      {
        I = 0;
        do
        {
          Result = this.get_Items(I).IsEqual(Value.get_Items(I));
          if (!(Result))
          {
            break;
          }

          I++;
        } while (I != Count);
      }

      return Result;
    }


  /// <summary>
  /// TParameters: ParamByName
  /// </summary>
    public TParameter ParamByName(string Value)
    {
      TParameter Result = FindParam(Value);
      if ((Result == null))
      {
        // The error carries GetParmOwner as its context component.
        Db.DatabaseErrorFmt(DBConsts.SParameterNotFound, new object[]{(object)Value}, GetParmOwner(this));
      }

      return Result;
    }


  /// <summary>
  /// TParameters: Refresh
  /// </summary>
    public bool Refresh()
    {
      bool Result;
      // Connection flag 4 is set only for the duration of Initialize and the reload, and the
      // finally block clears it even if either throws.
      this.Command.SetConnectionFlag(4, true);
      try
      {
        this.Command.Initialize(false);
        Result = InternalRefresh();
      }
      finally
      {
        this.Command.SetConnectionFlag(4, false);
      }

      return Result;
    }

    /// <summary>
    /// TParameters: ParamValues
    /// </summary>
    /// <value>
    ///   <para>Read/Write</para>
    /// </value>
    [IndexerName("ParamValues")]
    [Browsable(false)]
    public object this[string ParamName]
    {
        [return : Variant()]
        get
        {
      // The indexer getter and setter only forward to GetParamValues and SetParamValues, so the
      // semicolon list rule applies here too.
      object Result = this.GetParamValues(ParamName);
      return Result;
        }
        [param: Variant()]
        set
        {
            this.SetParamValues(ParamName, value);
        }
    }

    /// <summary>
    /// TParameters: Command
    /// </summary>
    /// <value>
    ///   <para>Read</para>
    /// </value>
    [Browsable(false)]
    public TADOCommand Command
    {
        get
        {
      TADOCommand Result;
      // Read each time from the collection owner; no command reference is cached.
      Result = this.GetCommandOwner();
      return Result;
      }
    }

    /// <summary>
    /// TParameters: Items (read)
    /// </summary>
    [SpecialName]
    public TParameter get_Items(int Index)
    {
      TParameter Result = this.GetParameterAt(Index);
      return Result;
    }

    /// <summary>
    /// TParameters: Items (write)
    /// </summary>
    [SpecialName]
    public void set_Items(int Index, TParameter Value)
    {
      this.SetParameterAt(Index, Value);
    }


  /// <summary>
  /// TParameters: ParameterCollection
  /// </summary>
  /// <value>
  ///   <para>Read</para>
  /// </value>
    [Browsable(false)]
    public Parameters ParameterCollection
    {
        get
        {
        Parameters Result = this.GetParameterCollection();
      return Result;
      }
    }

    private static void GetParametersFromCommand(TParameters Self)
    {
      int I;
      _Parameter A;
      _Parameter N;
      // Works on the command object's own provider parameter list.
      _Command C = Self.Command.CommandObject;
      try
      {
        // Asks the provider to refill its list before copying; each entry becomes a new provider
        // parameter with the same name, type, direction and size and an empty value, plus
        // precision, numeric scale and attributes.
        C.Parameters.Refresh();
        for (I = 0; I < C.Parameters.Count; I++)
        {
          A = C.Parameters[OleVariantHelper.op_Implicit(I)];
          N = C.CreateParameter(A.Name, A.Type_, A.Direction, A.Size, ADODB.EmptyParam);
          N.Precision = A.Precision;
          N.NumericScale = A.NumericScale;
          N.Attributes = A.Attributes;
          // The copy becomes the new item's ParameterCache, so the items are not tied to the
          // provider's own entries.
          Self.AddParameter().ParameterCache = N;
        }
      }
      catch (System.Exception E)
      {
        // Any exception is absorbed here, so items added before the failure stay in the collection
        // and InternalRefresh judges only by the count.
        object _RtlException = (E is RuntimeWrappedException) ? ((RuntimeWrappedException)E).WrappedException : E;
        Elrevia.Delphi.Units.System.ExceptObject = _RtlException;
        Elrevia.Delphi.Units.System.ExceptObject = null;
      }

    }

    private static System.ComponentModel.Component GetParmOwner(TParameters Self)
    {
      System.ComponentModel.Component Instance;
      Instance = Self.GetCommandOwner();
      // When the command is owned by a TCustomADODataSet, errors name that dataset; otherwise they
      // name the command itself.
      if (((Instance != null) && (TComponentHelper.get_Owner(Instance) is TCustomADODataSet)))
      {
        Instance = TComponentHelper.get_Owner(Self.Command);
      }

      return Instance;
    }


  private static bool IsParamFlag(ref CharBuffer Self)
  {
    bool IsParamFlag_result;
    char Symbol = Self.Symbol;
    // The subtraction as uint maps any symbol below 8 to a large value, so only symbols 8 through
    // 71 reach the 64-bit mask lookup and every other symbol gives false.
    IsParamFlag_result = ((uint)(Symbol - 8) < 64u) && ((2251877139873828ul & (1ul << (Symbol - 8))) != 0ul);
    return IsParamFlag_result;
  }


  private static bool IsCommentChar(ref CharBuffer Self)
  {
    bool IsCommentChar_result;
    // Double quote, single quote and backtick all toggle the same quoted state, so a name opened
    // with one kind can be closed by another.
    switch (Self.Symbol)
    {
      case '"':
      case '\'':
      case '`':
      {
        IsCommentChar_result = true;
        break;
      }

      default:
      {
        IsCommentChar_result = false;
        break;
      }

    }

    return IsCommentChar_result;
  }


  private static string GetStringAftherComment(ref CharBuffer Self, int InitialPos)
  {
    string GetStringAftherComment_result;
    int E;
    // InitialPos is the character right after the colon; a leading quote is skipped.
    switch (Self.Buffer[InitialPos])
    {
      case '"':
      case '\'':
      case '`':
      {
        InitialPos++;
        break;
      }

    }

    E = InitialPos;
    // Runs to the NUL placed by ParseSQL at the name's end.
    while (Self.Buffer[E] != 0)
    {
      E++;
    }

    // A trailing quote is dropped too; for example :"my id" yields my id.
    switch (Self.Buffer[(E - 1)])
    {
      case '"':
      case '\'':
      case '`':
      {
        GetStringAftherComment_result = Self.Buffer.ToString(InitialPos, E - InitialPos - 1);
        break;
      }

      default:
      {
        GetStringAftherComment_result = Self.Buffer.ToString(InitialPos, E - InitialPos - 0);
        break;
      }

    }

    return GetStringAftherComment_result;
  }

    /// <summary>
    ///   <para>Factory that creates parameter lists.</para>
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ParametersFactory : TOwnedCollection.OwnedCollectionFactory
    {
      /// <summary>
      /// Shared factory instance, created once by the static constructor.
      /// </summary>
      public static TParameters.ParametersFactory Instance;

      /// <summary>
      ///   <para>Creates and initializes the factory.</para>
      /// </summary>
      public ParametersFactory()
      {
        // Records the produced type and links this factory to the owned-collection factory as its
        // parent.
        this.FInstanceTypeHandle = typeof(TParameters).TypeHandle;
        this.FClassParent = TOwnedCollection.OwnedCollectionFactory.Instance;
      }

      static ParametersFactory()
      {
        // Creating the instance and then forcing TParameters' static constructor makes the ADODB
        // initialization run before the factory is used.
        Instance = new TParameters.ParametersFactory();
        RuntimeHelpers.RunClassConstructor(typeof(TParameters).TypeHandle);
      }

      /// <summary>
      /// ParametersFactory: CreateCollection
      /// </summary>
      public virtual object CreateCollection(MarshalByRefObject AOwner, [TAliasType(typeof(TCollectionItem.ItemFactory))] TCollectionItem.ItemFactory ItemClass)
      {
        // Owner and item factory are passed straight to the TParameters constructor.
        object Result = new TParameters(AOwner, ItemClass);
        return Result;
      }

    }

  }

  /// <summary>
  ///   <para>TParams contains information about parameters used in parameterized queries. </para>
  /// </summary>
  [TUnitName("Elrevia.Vcl.Db")]
  public partial class TParams : TCollection
  {
    /// <summary>
    /// Returned by GetOwner and used by GetDataSet; it stays null for collections built without an
    /// owner.
    /// </summary>
    internal MarshalByRefObject owner = null;

    /// <summary>
    ///   <para>Creates an instance of TParams.</para>
    /// </summary>
    public TParams()
    : base(TParam.ParamFactory.Instance)
    {
    }

    static TParams()
    {
        // Forces the Db class's static initialization before any TParams member runs.
        RuntimeHelpers.RunClassConstructor(typeof(Db).TypeHandle);
    }

    /// <summary>
    /// TParams: ReadParamValues
    /// </summary>
    [return : Variant()]
    internal object ReadParamValues(string ParamName)
    {
      int I;
      TObjectList List;
      object Result;
      if ((Elrevia.Delphi.Units.System.Pos(";", ParamName) != 0))
      {
        // False is passed so freeing the list does not free the parameters it holds.
        List = new TObjectList(false);
        try
        {
          GetParamList(List, ParamName);
          // Zero-based variant array with one slot per listed name, in list order.
          Result = Variants.VarArrayCreate(new int[]{0, (List.Count - 1)}, 12);
          for (I = 0; I < List.Count; I++)
          {
            VariantHelper.set_Items(Result, new int[]{I}, ((TParam)List[I]).Value);
          }
        }
        finally
        {
          List.Free();
        }

      }
      else
      {
        Result = ParamByName(ParamName).Value;
      }

      return Result;
    }


  /// <summary>
  /// TParams: ReadParams
  /// </summary>
    internal void ReadParams(TStream Stream)
    {
      byte[] TypeCode = null;
      byte[] OldTypeCode;
      ushort Version = 0;
      // Existing items are cleared before reading, so the stream fully replaces the collection.
      Clear();
      Stream.ReadBuffer(ref Version, 2);
      // Versions above 2 are rejected through DatabaseError; versions 0 and 1 both use the short
      // layout.
      if ((Version > 2))
      {
        Db.DatabaseError(DBConsts.SInvalidVersion, null);
      }

      TParam P;
      int I;
      int J;
      int N;
      N = 0;
      // The item count is 4 bytes in version 2 and 2 bytes otherwise; N starts at 0 so a short
      // read fills only its low bytes.
      if ((Version == 2))
      {
        Stream.ReadBuffer(ref N, 4);
      }
      else
      {
        Stream.ReadBuffer(ref N, 2);
      }

      J = N;
      for (I = 0; I < J; I++)
      {
        P = this.Add() as TParam;
        N = 0;
        if ((Version == 2))
        {
          Stream.ReadBuffer(ref N, 4);
        }
        else
        {
          // The name length is 4 bytes in version 2 and 1 byte otherwise, followed by the name
          // bytes.
          Stream.ReadBuffer(ref N, 1);
        }

        OldTypeCode = TypeCode;
        TypeCode = new byte[Math.Max(0, N)];
        if (((N > 0) && (OldTypeCode != null)))
        {
          Array.Copy(OldTypeCode, TypeCode, Math.Min(OldTypeCode.Length, N));
        }
        Stream.ReadBuffer(TypeCode, N);
        P.Name = Elrevia.Delphi.Units.System.StringOf(TypeCode);
        OldTypeCode = TypeCode;
        TypeCode = new byte[1];
        if ((OldTypeCode != null))
        {
          Array.Copy(OldTypeCode, TypeCode, Math.Min(OldTypeCode.Length, 1));
        }
        Stream.ReadBuffer(TypeCode, 1);
        // One byte each for the parameter type and the data type, cast straight to the enums.
        P.FParamType = (TParamType)TypeCode[0];
        OldTypeCode = TypeCode;
        TypeCode = new byte[1];
        if ((OldTypeCode != null))
        {
          Array.Copy(OldTypeCode, TypeCode, Math.Min(OldTypeCode.Length, 1));
        }
        Stream.ReadBuffer(TypeCode, 1);
        P.FDataType = (TFieldType)TypeCode[0];
        // A data block, with its length prefix of 4 bytes in version 2 and 2 bytes otherwise, is
        // present only when the data type is known.
        if ((P.DataType != TFieldType.ftUnknown))
        {
          N = 0;
          if ((Version == 2))
          {
            Stream.ReadBuffer(ref N, 4);
          }
          else
          {
            Stream.ReadBuffer(ref N, 2);
          }

          OldTypeCode = TypeCode;
          TypeCode = new byte[Math.Max(0, N)];
          if (((N > 0) && (OldTypeCode != null)))
          {
            Array.Copy(OldTypeCode, TypeCode, Math.Min(OldTypeCode.Length, N));
          }
          Stream.ReadBuffer(TypeCode, N);
          // Blob-like types store the raw bytes with their length through SetBlobData; all other
          // types go through SetData.
          switch (P.DataType)
          {
            case TFieldType.ftBlob:
            case TFieldType.ftGraphic:
            case TFieldType.ftFmtMemo:
            case TFieldType.ftParadoxOle:
            case TFieldType.ftDBaseOle:
            case TFieldType.ftTypedBinary:
            case TFieldType.ftOraBlob:
            case TFieldType.ftOraClob:
            {
              P.SetBlobData(TypeCode, N);
              break;
            }

            default:
            {
              P.SetData(TypeCode);
              break;
            }

          }

        }

        // Each item ends with two flag bytes: a non-zero null flag sets the stored value to Null
        // after any data read above, and the second sets BoundVal.
        TypeCode = new byte[1];
        Stream.ReadBuffer(TypeCode, 1);
        if ((TypeCode[0] != 0))
        {
          P.FData = Variants.Null();
        }

        Stream.ReadBuffer(TypeCode, 1);
        P.BoundVal = (TypeCode[0] != 0);
      }
    }

    /// <summary>
    /// TParams: WriteParamValues
    /// </summary>
    internal void WriteParamValues(string ParamName, [Variant()] object Value)
    {
      int I;
      TObjectList List;
      if ((Elrevia.Delphi.Units.System.Pos(";", ParamName) != 0))
      {
        List = new TObjectList(false);
        try
        {
          GetParamList(List, ParamName);
          for (I = 0; I < List.Count; I++)
          {
            (List[I] as TParam).Value = VariantHelper.get_Items(Value, new int[]{I});
          }
        }
        finally
        {
          List.Free();
        }

      }
      else
      {
        ParamByName(ParamName).Value = Value;
      }

    }

    /// <summary>
    /// TParams: GetParamAt
    /// </summary>
    internal TParam GetParamAt(int Index)
    {
      TParam Result = base[Index] as TParam;
      // The indexer returns whatever GetParamReference yields for the stored item, not necessarily
      // the stored item itself.
      Result = Result.GetParamReference();
      return Result;
    }

    /// <summary>
    /// TParams: SetParamAt
    /// </summary>
    internal void SetParamAt(int Index, TParam Value)
    {
      this.SetItem(Index, Value);
    }

    /// <summary>
    /// TParams: AssignTo
    /// </summary>
    protected internal override void AssignTo(MarshalByRefObject Dest)
    {
      // Another TParams copies from this one through its own Assign; other targets fall back to
      // the base behaviour.
      if ((Dest is TParams))
      {
        ((Dest as TParams)).Assign(this);
      }
      else
      {
        base.AssignTo(Dest);
      }

    }


  /// <summary>
  /// TParams: DefineProperties
  /// </summary>
    protected internal override void DefineProperties(TFiler Filer)
    {
      base.DefineProperties(Filer);
      // Only a reader is registered, so the binary Data property is read when loading but nothing
      // is written for it here.
      Filer.DefineBinaryProperty("Data", new TStreamProc(ReadParams), null, false);
    }

    /// <summary>
    /// TParams: GetDataSet
    /// </summary>
    protected internal TDataSet GetDataSet()
    {
      TDataSet Result;
      // The owner counts as a dataset only when it is a TDataSet; otherwise null is returned and
      // used as the error context.
      if ((owner is TDataSet))
      {
        Result = (owner as TDataSet);
      }
      else
      {
        Result = null;
      }

      return Result;
    }

    /// <summary>
    /// TParams: GetOwner
    /// </summary>
    protected internal override MarshalByRefObject GetOwner()
    {
      MarshalByRefObject Result = owner;
      return Result;
    }

    /// <summary>
    /// TParams: Update
    /// </summary>
    protected internal override void Update(TCollectionItem Item)
    {
      int I;
      I = 0;
      if ((Count > 0))
      {
        do
        {
          // Every item's Owner is reset before the base update runs.
          this[I].Owner = null;
          I++;
        } while (I != Count);
      }
      base.Update(Item);
    }


  /// <summary>
  /// TParams: AssignValues
  /// </summary>
    public void AssignValues(TParams Value)
    {
      int I;
      TParam V;
      I = 0;
      if ((Value.Count > 0))
      {
        do
        {
          // Same matching as TParameters.AssignValues: source items with no name match are
          // ignored.
          V = this.FindParam(Value[I].Name);
          if ((V != null))
          {
            V.Assign(Value[I]);
          }

          I++;
        } while (I != Value.Count);
      }
    }


  /// <summary>
  /// TParams: AddParam
  /// </summary>
    public void AddParam(TParam Value)
    {
      // Membership is moved by setting the item's Collection, so the item leaves any collection it
      // was in before.
      Value.Collection = this;
    }


  /// <summary>
  /// TParams: RemoveParam
  /// </summary>
    public void RemoveParam(TParam Value)
    {
      // Clearing Collection detaches the item without destroying it.
      Value.Collection = null;
    }


  /// <summary>
  /// TParams: CreateParam
  /// </summary>
    public TParam CreateParam(TFieldType FldType, string ParamName, TParamType ParamType)
    {
      // Type, name and data type are set in that order on the new item.
      TParam Result = (TParam)this.Add();
      Result.ParamType = ParamType;
      Result.Name = ParamName;
      Result.DataType = FldType;
      return Result;
    }


  /// <summary>
  /// TParams: GetParamList
  /// </summary>
    public void GetParamList(TObjectList List, string ParamNames)
    {
      int Pos;
      Pos = 1;
      // Same 1-based scan as TParameters.GetParamList; an unknown name is reported by ParamByName.
      while (Pos <= (ParamNames == null ? 0 : ParamNames.Length))
      {
        List.Add(this.ParamByName(Db.ExtractFieldName(ParamNames, ref Pos)));
      }

    }


  /// <summary>
  /// TParams: IsEqual
  /// </summary>
    public bool IsEqual(TParams Value)
    {
      bool Result;
      int I;
      // Equal only with equal counts and equal items at every position.
      Result = (Count == Value.Count);
      if (Result && (Count > 0))
      {
        I = 0;
        do
        {
          Result = this[I].IsEqual(Value[I]);
          if (!(Result))
          {
            break;
          }

          I++;
        } while (I != Count);
      }

      return Result;
    }

    private static string ExtractQuotedString(StringBuilder Buffer, int Start, int End)
    {
      string Result;
      char Quote;
      // Start is the 0-based index one past the opening quote when a quote follows the colon; in
      // that case the text after the quote is taken, otherwise the text starts one character
      // earlier.
      if (Db.IsQuoteChar(Buffer[Start - 1]))
      {
        Result = Buffer.ToString(Start, End - Start - 1);
      }
      else
      {
        Result = Buffer.ToString(Start - 1, End - Start);
      }

      // A trailing quote is cut off, so :"ab" yields ab.
      Quote = Result[Result.Length - 1];
      if (Db.IsQuoteChar(Quote))
      {
        Result = Result.Substring(0, Result.Length - 1);
      }

      return Result;
    }


  /// <summary>
  /// TParams: ParseSQL
  /// </summary>
    public string ParseSQL(string SQL, bool DoCreate)
    {
      string Result;
      StringBuilder Buffer;
      int Len;
      int I;
      char TempChar;
      bool InQuote;
      bool IsQuoted;
      int Start;
      string ParamName;
      Buffer = new StringBuilder(SQL);
      Result = SQL;
      if (DoCreate)
      {
        this.Clear();
      }

      // Null or empty SQL skips the scan and returns SQL unchanged.
      Len = (SQL == null ? 0 : SQL.Length);
      if ((Len != 0))
      {
        I = 1;
        InQuote = false;
        IsQuoted = false;
        do
        {
          TempChar = Buffer[(I - 1)];
          // I <= Len-1 makes sure the peek at Buffer[I] stays inside the text, so a colon in the
          // last position is left as plain text.
          if (((((TempChar == ':') && (!InQuote)) && (I <= Len - 1)) && (Buffer[I] != ':')))
          {
            Start = I;
            // Scans while inside quotes or until Db.IsSpecialChar accepts a character, and never
            // past the end of the text.
            while (((TempChar != '\0') && ((I < Len) && ((InQuote) || (!Db.IsSpecialChar(TempChar))))))
            {
              I++;
              TempChar = Buffer[(I - 1)];
              if (Db.IsQuoteChar(TempChar))
              {
                InQuote = (InQuote ^ true);
                if ((I == (Start + 1)))
                {
                  IsQuoted = true;
                }

              }

            }

            if (((I == Len) && !Db.IsSpecialChar(TempChar)))
            {
              I++;
            }

            if (IsQuoted)
            {
              // Quoted names go through ExtractQuotedString, which drops the quote characters.
              ParamName = ExtractQuotedString(Buffer, (Start + 1), I);
              IsQuoted = false;
            }
            else
            {
              ParamName = Buffer.ToString(Start, (I - Start - 1));
            }

            if (DoCreate)
            {
              ((this.Add() as TParam)).Name = ParamName;
            }

            // Cuts out the colon and name and puts '?' in their place; for "a=:id" this leaves
            // "a=?".
            Buffer.Remove((Start - 1), (I - Start));
            Buffer.Insert((Start - 1), "?");
            // Len shrinks by the name length only, because the '?' replaces the colon; for "a=:id"
            // it goes from 5 to 3.
            Len = (Len - ((I - Start - 1)));
            // Resumes after the '?' so the terminating character is examined next.
            I = (Start + 1);
          }
          else if (((((TempChar == ':') && (!InQuote)) && (I <= Len - 1)) && (Buffer[I] == ':')))
          {
            // A doubled colon becomes one literal colon, and Len drops by one to match.
            Buffer.Remove((I - 1), 1);
            --Len;
          }
          else if (Db.IsQuoteChar(TempChar))
          {
            // Quote characters outside markers toggle the quoted state so colons inside literals
            // are ignored.
            InQuote = (InQuote ^ true);
          }

          I++;
        } while (((TempChar != '\0') && (I <= Len)));
        Result = Buffer.ToString();
      }

      return Result;
    }

    /// <summary>
    /// TParams: ParamByName
    /// </summary>
    public TParam ParamByName(string Value)
    {
      TParam Result = FindParam(Value);
      if ((Result == null))
      {
        // Unknown names are reported with the owning dataset, if any, as context.
        Db.DatabaseErrorFmt(DBConsts.SParameterNotFound, new object[]{(object)Value}, GetDataSet());
      }

      return Result;
    }

    /// <summary>
    /// TParams: FindParam
    /// </summary>
    public TParam FindParam(string Value)
    {
      TParam Result;
      int I;
      for (I = 0; I < Count; I++)
      {
        // First match wins, as in TParameters.FindParam; the comparison is done by CompareText.
        Result = base[I] as TParam;
        bool TempVal = (SysUtils.CompareText(Result.Name, Value) == 0);
        if (TempVal)
        {
          return Result;
        }

      }

      Result = null;
      return Result;
    }

    /// <summary>
    /// TParams: Items
    /// </summary>
    /// <value>
    ///   <para>Read/Write</para>
    /// </value>
    [IndexerName("Items")]
    [Browsable(false)]
    public TParam this[int Index]
    {
        get
        {
        // Goes through GetParamAt, so reads return the item's GetParamReference result.
        TParam Result = this.GetParamAt(Index);
        return Result;
        }
        set
        {
        this.SetParamAt(Index, value);
        }
    }

    /// <summary>
    /// TParams: ParamValues (read)
    /// </summary>
    [SpecialName]
    [return : Variant()]
    public object get_ParamValues(string ParamName)
    {
      // Forwards to ReadParamValues, so "A;B" returns a variant array and a single name returns
      // one value.
      object Result = this.ReadParamValues(ParamName);
      return Result;
    }

    /// <summary>
    /// TParams: ParamValues (write)
    /// </summary>
    [SpecialName]
    public void set_ParamValues(string ParamName, [Variant()] object Value)
    {
      this.WriteParamValues(ParamName, Value);
    }

    /// <summary>
    ///   <para>Factory that creates parameter collections.</para>
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ParamsFactory : TCollection.CollectionFactory
    {
      /// <summary>
      /// Shared factory instance created by the static constructor.
      /// </summary>
      public static TParams.ParamsFactory Instance;

      /// <summary>
      ///   <para>Creates and initializes the factory.</para>
      /// </summary>
      public ParamsFactory()
      {
        this.FInstanceTypeHandle = typeof(TParams).TypeHandle;
        this.FClassParent = TCollection.CollectionFactory.Instance;
      }

      static ParamsFactory()
      {
        // Creates the instance, then forces TParams' static constructor so the Db initialization
        // has run.
        Instance = new TParams.ParamsFactory();
        RuntimeHelpers.RunClassConstructor(typeof(TParams).TypeHandle);
      }

      /// <summary>
      /// ParamsFactory: CreateCollection
      /// </summary>
      public virtual object CreateCollection(MarshalByRefObject Owner)
      {
        // Each overload forwards its argument, if any, to the matching TParams constructor.
        object Result = new TParams(Owner);
        return Result;
      }

      /// <summary>
      /// ParamsFactory: CreateCollection
      /// </summary>
      public virtual object CreateCollection()
      {
        object Result = new TParams();
        return Result;
      }

      /// <summary>
      /// ParamsFactory: CreateCollection
      /// </summary>
      public virtual object CreateCollection([TAliasType(typeof(TCollectionItem.ItemFactory))] TCollectionItem.ItemFactory ItemClass)
      {
        object Result = new TParams(ItemClass);
        return Result;
      }

    }

  }

}
