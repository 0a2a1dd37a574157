/*
 * TField describes one column of a dataset. It keeps the column's metadata (name, label, kind,
 * size, display, lookup and constraint settings) and passes value reads and writes on to the
 * owning dataset. Typed accessors such as AsInteger, AsFloat and AsString go through virtual
 * GetAs/SetAs methods, and many of those raise an access error in this base class so that
 * descendants override them. Raw values move through GetData and SetData, which call
 * FDataSet.GetFieldData and SetFieldData. Setters that change structure call CheckInactive first,
 * and setters that change presentation call PropertyChanged so that an active dataset raises a
 * data event. A field sits either in its dataset's field list or in a parent object field's
 * Fields, and SetDataSet and SetParentField keep those two memberships consistent.
 */
using cs = Elrevia.Delphi.cs;
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl {

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  [RootDesignerSerializerAttribute("", "", false)]
  public partial class TField : System.ComponentModel.Component, System.IDisposable, IDesignableComponent, IPersistentComponent
  {

    /// <summary>
    /// Backing value for AutoGenerateValue; it is changed only through SetAutoGenerateValue, which
    /// requires an inactive dataset.
    /// </summary>
    internal TAutoRefreshFlag FAutoGenerateValue = default(TAutoRefreshFlag);

    /// <summary>
    /// Owning dataset, or null when the field is detached; a null here makes GetData and SetData
    /// report an error and turns PropertyChanged and CheckInactive into no-ops.
    /// </summary>
    internal TDataSet FDataSet;

    /// <summary>
    /// Column name; SetFieldName checks it for duplicates case-insensitively, and GetDisplayName
    /// falls back to it whenever no display label is set.
    /// </summary>
    internal String FFieldName;

    /// <summary>
    /// Field collection that vets names and kinds, moves the field to a new position in SetIndex,
    /// and drops the field in Dispose.
    /// </summary>
    internal TFields FFields;

    /// <summary>
    /// Data type; it is changed only through SetDataType, which does no checks, because the public
    /// DataType property has no setter.
    /// </summary>
    internal TFieldType FDataType = default(TFieldType);

    /// <summary>
    /// Read-only flag; GetCanModify combines it with the dataset's CanModify, and SetReadOnly
    /// reports a change to it as affecting layout.
    /// </summary>
    internal bool FReadOnly;

    /// <summary>
    /// Kind of field; it decides Calculated and Lookup, whether Bind and Clear do anything, and
    /// whether SetDataSet uses the aggregate list or the regular field list.
    /// </summary>
    internal TFieldKind FFieldKind = default(TFieldKind);

    internal TAlignment FAlignment = default(TAlignment);

    internal bool FVisible;

    internal bool FRequired;

    /// <summary>
    /// True only while Validate is running the OnValidate handler; during that time the pointer
    /// form of GetData answers from FValueBuffer instead of asking the dataset.
    /// </summary>
    internal bool FValidating;

    /// <summary>
    /// Declared size; SetSize changes it only after CheckTypeSize on the class reference accepts
    /// the value.
    /// </summary>
    internal Int32 FSize;

    /// <summary>
    /// Offset that GetFieldNo adds to the base field number of child data fields.
    /// </summary>
    internal Int32 FOffset;

    /// <summary>
    /// Base field number; GetFieldNo may add offsets to it for nested data fields, and GetCanModify
    /// treats a result of zero or less as not modifiable.
    /// </summary>
    internal Int32 FFieldNo;

    /// <summary>
    /// Zero or a negative value means the width comes from GetDefaultWidth and is not streamed;
    /// positive values are used and stored as they are.
    /// </summary>
    internal Int32 FDisplayWidth;

    /// <summary>
    /// Empty means the label follows the field name. SetDisplayLabel and SetFieldName blank it
    /// whenever it equals the name, so a label that repeats the name is never stored.
    /// </summary>
    internal String FDisplayLabel;

    internal String FEditMask;

    /// <summary>
    /// Streamed as a custom property through DefineProperties, ReadAttributeSet and
    /// WriteAttributeSet rather than through a published property.
    /// </summary>
    internal String FAttributeSet;

    /// <summary>
    /// Pointer to a value that is being written. SetData sets it for the duration of SetFieldData
    /// and then sets it back to zero. Validate fills it only when it is still zero, and GetData
    /// copies from it while FValidating is set.
    /// </summary>
    internal IntPtr FValueBuffer;

    /// <summary>
    /// Dataset that lookups read from. SetLookupDataSet rejects the field's own dataset here, and
    /// Notification clears this reference when that component is removed.
    /// </summary>
    internal TDataSet FLookupDataSet;

    /// <summary>
    /// Names of fields in this field's own dataset; their current values form the key passed to the
    /// lookup.
    /// </summary>
    internal String FKeyFields;

    internal String FLookupKeyFields;

    internal String FLookupResultField;

    /// <summary>
    /// When true, lookup values come from FLookupList, which RefreshLookupList fills, instead of a
    /// Lookup call on the lookup dataset for each record.
    /// </summary>
    internal bool FLookupCache;

    /// <summary>
    /// Cached key/result pairs; GetLookupList creates the list on first use and Dispose frees it.
    /// </summary>
    internal TLookupList FLookupList;

    internal String FOrigin;

    /// <summary>
    /// GetHasConstraints tests this field together with FImportedConstraint and FDefaultExpression;
    /// FConstraintErrorMessage plays no part in that test.
    /// </summary>
    internal String FCustomConstraint;

    internal String FImportedConstraint;

    internal String FConstraintErrorMessage;

    internal String FDefaultExpression;

    internal TProviderFlags FProviderFlags;

    /// <summary>
    /// When set, the field lives in this object field's Fields instead of the dataset's own list;
    /// this changes GetIndex, GetFullName, GetFieldNo and GetIsIndexField.
    /// </summary>
    internal TObjectField FParentField;

    /// <summary>
    /// Backing array for ValidChars; both accessors pass it through bcl.
    /// </summary>
    internal byte[] FValidChars;

    /// <summary>
    /// Holds one handler at most; Change calls it, and the OnChange add accessor replaces it
    /// instead of combining handlers.
    /// </summary>
    internal TFieldNotifyEvent FOnChange;

    /// <summary>
    /// Makes Dispose run its teardown only once, so repeated calls return at once.
    /// </summary>
    protected internal bool Disposed_;


    /// <summary>
    /// Ordinal, case-sensitive comparison that treats null as an empty string, so CompareStr(null,
    /// "") is 0. The class uses it wherever "empty or null" must count as one case.
    /// </summary>
    private static int CompareStr(string S1, string S2)
    {
      return String.CompareOrdinal(S1 ?? "", S2 ?? "");
    }


    /// <summary>
    /// The label is streamed only when it is non-empty, and the setters blank any label that equals
    /// the field name, so only labels that really differ are written.
    /// </summary>
    internal bool IsDisplayLabelStored()
    {
      bool result_ = false;

      result_ = CompareStr(FDisplayLabel, "") != 0;

      return result_;
    }


    /// <summary>
    /// A label such as "Amount Due" is returned as it is. A null or empty label returns FFieldName
    /// instead, so a field named "Qty" with no label shows "Qty".
    /// </summary>
    internal String GetDisplayName()
    {
      String result_ = default(String);

      if (!((((object)FDisplayLabel) == null) || String.CompareOrdinal(FDisplayLabel,"") == 0))
      {
        result_ = FDisplayLabel;
        return result_;
      }

      result_ = FFieldName;

      return result_;
    }


    /// <summary>
    /// Assigning the field name itself stores "", so the label keeps following later renames. With
    /// name "Qty", setting "Qty" stores "", while "qty" is kept because the comparison is ordinal.
    /// PropertyChanged(true) runs only on an actual change.
    /// </summary>
    internal void SetDisplayLabel(String AValue)
    {
      if (CompareStr(AValue, FFieldName) == 0)
        AValue = "";

      if (CompareStr(FDisplayLabel, AValue) != 0)
      {
        FDisplayLabel = AValue;
        PropertyChanged(true);
      }
    }


    /// <summary>
    /// The result starts as "", so a handler that leaves it untouched yields an empty string. An
    /// OnGetText handler replaces GetText entirely, and the true argument asks for display form.
    /// </summary>
    internal String GetDisplayText()
    {
      String result_ = default(String);
      result_ = "";

      if (FOnGetText != null)
        FOnGetText(this, ref result_, true);
      else
        this.GetText(ref result_, true);

      return result_;
    }


    /// <summary>
    /// The DisplayLabel property reads back DisplayName, so the getter returns the field name when
    /// no label is set even though the stored label stays empty.
    /// </summary>
    internal String GetDisplayLabel()
    {
      String result_ = default(String);
      result_ = this.GetDisplayName();

      return result_;
    }


    /// <summary>
    /// Unlike most setters, this one does not compare with the old value, so every assignment
    /// raises a non-layout change event on an active dataset.
    /// </summary>
    internal void SetEditMask([In] [TEditMask] String AValue)
    {
      this.FEditMask = AValue;
      this.PropertyChanged(false);
    }


    /// <summary>
    /// An OnSetText handler fully replaces SetText; without a handler the text reaches SetText,
    /// which in this class passes it to SetAsString.
    /// </summary>
    internal void SetEditText([In] String AValue)
    {
      if (FOnSetText != null)
        FOnSetText(this, AValue);
      else this.SetText(AValue);
    }


    /// <summary>
    /// Same path as GetDisplayText except that the false argument asks GetText or the handler for
    /// the editing form of the text.
    /// </summary>
    internal String GetEditText()
    {
      String result_ = default(String);
      result_ = "";
      if (FOnGetText != null)
        FOnGetText(this, ref result_, false);
      else
        this.GetText(ref result_, false);

      return result_;
    }


    /// <summary>
    /// A top-level field, or a child that has no dataset, returns its plain FieldName. Only a
    /// nested field attached to a dataset asks the dataset to build the qualified name.
    /// </summary>
    internal String GetFullName()
    {
      String result_ = default(String);

      if ((FParentField == null || DataSet == null))
      {
        result_ = FieldName;
        return result_;
      }

      result_ = DataSet.GetFieldFullName(this);

      return result_;
    }


    /// <summary>
    /// A nested field reports its position in the parent's Fields, and a top-level field its
    /// position in the dataset's Hoppmgh79 list. A detached field returns -1.
    /// </summary>
    internal Int32 GetIndex()
    {
      Int32 result_ = default(Int32);

      if (FParentField != null)
      {
        result_ = FParentField.Fields.IndexOf(this);
      }
      else if (FDataSet != null)
      {
        result_ = DataSet.Hoppmgh79.IndexOf(this);
      }
      else result_ = -1;

      return result_;
    }


    /// <summary>
    /// The key is the current value of KeyFields in the field's own dataset. With caching on, the
    /// value comes from LookupList. Without caching it is fetched only while the lookup dataset is
    /// active, and otherwise Value is left unchanged.
    /// </summary>
    internal void CalcLookupValue()
    {
      if (FLookupCache)
        Value = LookupList.ValueOfKey(FDataSet.get_FieldValues(FKeyFields));
      else if (FLookupDataSet != null && FLookupDataSet.Active)
        Value = FLookupDataSet.Lookup(FLookupKeyFields, FDataSet.get_FieldValues(FKeyFields), FLookupResultField);
    }


    internal bool GetCalculated()
    {
      bool result_ = default(bool);
      result_ = FFieldKind == TFieldKind.fkCalculated;

      return result_;
    }


    /// <summary>
    /// A stored width of, say, 15 is returned as it is; 0 falls back to GetDefaultWidth, which
    /// gives 10 in this class.
    /// </summary>
    internal Int32 GetDisplayWidth()
    {
      Int32 result_ = default(Int32);

      if (FDisplayWidth > 0)
        result_ = FDisplayWidth;
      else
        result_ = GetDefaultWidth();

      return result_;
    }


    /// <summary>
    /// Only top-level fields attached to a dataset are asked about; a nested or detached field
    /// always reports false here.
    /// </summary>
    internal bool GetIsIndexField()
    {
      bool result_ = default(bool);

      if (FDataSet != null && FParentField == null)
        result_ = DataSet.GetIsIndexField(this);
      else
        result_ = false;

      return result_;
    }


    internal bool GetLookup()
    {
      bool result_ = default(bool);
      result_ = FFieldKind == TFieldKind.fkLookup;

      return result_;
    }


    /// <summary>
    /// Creates the list on first request, so LookupList never returns null until Dispose frees it.
    /// </summary>
    internal TLookupList GetLookupList()
    {
      if (FLookupList == null)
        FLookupList = new TLookupList();

      TLookupList result_ = FLookupList;

      return result_;
    }


    /// <summary>
    /// Reads the field's value as it stands in a given dataset state; this and the two readers
    /// below need an assigned DataSet and differ only in the state they pass.
    /// </summary>
    [return: Variant]
    internal object GetCurValue()
    {
      object result_ = DataSet.GetStateFieldValue(TDataSetState.dsCurValue, this);

      return result_;
    }


    [return: Variant]
    internal object GetNewValue()
    {
      object result_ = DataSet.GetStateFieldValue(TDataSetState.dsNewValue, this);

      return result_;
    }


    [return: Variant]
    internal object GetOldValue()
    {
      object result_ = DataSet.GetStateFieldValue(TDataSetState.dsOldValue, this);

      return result_;
    }


    /// <summary>
    /// Mirrors GetDisplayWidth: only a positive explicit width is streamed, so a default width is
    /// rebuilt from GetDefaultWidth on load.
    /// </summary>
    internal bool IsDisplayWidthStored()
    {
      bool result_ = FDisplayWidth > 0;

      return result_;
    }


    /// <summary>
    /// Reader callback that DefineProperties registers for the streamed attribute-set property.
    /// </summary>
    internal void ReadAttributeSet(TReader Reader)
    {
      FAttributeSet = Reader.ReadString();
    }


    /// <summary>
    /// A streamed true makes the field calculated; a streamed false leaves the kind alone, which
    /// matches WriteCalculated only ever writing true.
    /// </summary>
    internal void ReadCalculated(TReader Reader)
    {
      if (Reader.ReadBoolean())
        FFieldKind = TFieldKind.fkCalculated;
    }


    /// <summary>
    /// Same rule as ReadCalculated, applied to the lookup kind.
    /// </summary>
    internal void ReadLookup(TReader Reader)
    {
      if (Reader.ReadBoolean())
        FFieldKind = TFieldKind.fkLookup;
    }


    /// <summary>
    /// Changes are reported as not affecting layout; assigning the current value raises nothing.
    /// </summary>
    internal void SetAlignment(TAlignment AValue)
    {
      if (FAlignment != AValue)
      {
        FAlignment = AValue;
        PropertyChanged(false);
      }
    }


    /// <summary>
    /// False resets the kind to fkData only when the field is currently calculated, so Calculated =
    /// false on a lookup field leaves it a lookup. Changes go through FieldKind, so SetFieldKind's
    /// checks apply.
    /// </summary>
    internal void SetCalculated(bool AValue)
    {
      if (AValue)
        FieldKind = TFieldKind.fkCalculated;
      else if (FieldKind == TFieldKind.fkCalculated)
        FieldKind = TFieldKind.fkData;
    }


    /// <summary>
    /// Reported as a layout change. Setting 0 returns the field to the default width and stops the
    /// width from being streamed.
    /// </summary>
    internal void SetDisplayWidth(Int32 AValue)
    {
      if (FDisplayWidth != AValue)
      {
        FDisplayWidth = AValue;
        PropertyChanged(true);
      }
    }


    /// <summary>
    /// The dataset must be inactive. Duplicate names are checked only when the field is attached
    /// and the name differs case-insensitively, so renaming "price" to "Price" skips the check.
    /// Afterwards a label equal to the new name is blanked and the field list is told it changed.
    /// </summary>
    internal void SetFieldName([In] String AValue)
    {
      CheckInactive();

      if (FDataSet != null)
      {
        bool SameName = Elrevia.Vcl.Units.SysUtils.CompareText(AValue, FFieldName) == 0;
        if (!SameName)
          FFields.CheckFieldName(AValue);
      }

      FFieldName = AValue;

      if (CompareStr(FDisplayLabel, AValue) == 0)
        FDisplayLabel = "";

      if (FDataSet != null)
        FDataSet.Hoppmgh79.Changed();
    }


    /// <summary>
    /// A field outside any collection ignores the request; otherwise the collection moves the field
    /// to the new position.
    /// </summary>
    internal void SetIndex(Int32 AValue)
    {
      if (FFields != null)
        FFields.SetFieldIndex(this, AValue);
    }


    /// <summary>
    /// Mirror of SetCalculated for the lookup kind: false only resets a field that is currently a
    /// lookup.
    /// </summary>
    internal void SetLookup(bool AValue)
    {
      if (AValue)
        FieldKind = TFieldKind.fkLookup;
      else if (FieldKind == TFieldKind.fkLookup)
        FieldKind = TFieldKind.fkData;
    }


    /// <summary>
    /// Requires an inactive dataset and rejects the field's own dataset as its lookup source,
    /// reporting an error; null is accepted and clears the source.
    /// </summary>
    internal void SetLookupDataSet(TDataSet AValue)
    {
      CheckInactive();

      if (AValue != null && object.Equals(AValue, FDataSet))
        Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBDAGkAcgBjAHUAbABhAHIARABhAHQAYQBMAGkAbgBrAA==")), this);

      FLookupDataSet = AValue;
    }


    /// <summary>
    /// This setter and the following three lookup setters only store their value, and each demands
    /// that the owning dataset be inactive first.
    /// </summary>
    internal void SetLookupKeyFields([In] String AValue)
    {
      CheckInactive();
      FLookupKeyFields = AValue;
    }


    internal void SetLookupResultField([In] String AValue)
    {
      CheckInactive();
      FLookupResultField = AValue;
    }


    internal void SetKeyFields([In] String AValue)
    {
      CheckInactive();
      FKeyFields = AValue;
    }


    internal void SetLookupCache([In] bool AValue)
    {
      CheckInactive();
      FLookupCache = AValue;
    }


    /// <summary>
    /// Writes through the dataset under the new-value state; DataSet must be assigned.
    /// </summary>
    internal void SetNewValue([In] [Variant] object AValue)
    {
      DataSet.SetStateFieldValue(TDataSetState.dsNewValue, this, AValue);
    }


    /// <summary>
    /// Both ReadOnly and Visible report a change as affecting layout, and only when the value
    /// actually changes.
    /// </summary>
    internal void SetReadOnly([In] bool AValue)
    {
      if (FReadOnly != AValue)
      {
        FReadOnly = AValue;
        PropertyChanged(true);
      }
    }


    internal void SetVisible(bool AValue)
    {
      if (FVisible != AValue)
      {
        FVisible = AValue;
        PropertyChanged(true);
      }
    }


    /// <summary>
    /// The &amp;&amp; binds tighter than ||, so with All false only an empty KeyFields is reported.
    /// With All true, a missing lookup dataset or empty lookup names are reported too. Next,
    /// KeyFields must name fields of this dataset. When All is true the lookup dataset is opened
    /// and its key and result names are checked.
    /// </summary>
    internal void ValidateLookupInfo(bool All)
    {
      if (All && (FLookupDataSet == null || CompareStr(FLookupKeyFields, "") == 0 || CompareStr(FLookupResultField, "") == 0) || CompareStr(FKeyFields, "") == 0)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBMAG8AbwBrAHUAcABJAG4AZgBvAEUAcgByAG8AcgA="));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      FFields.CheckFieldNames(FKeyFields);

      if (All)
      {
        FLookupDataSet.Open();
        FLookupDataSet.Hoppmgh79.CheckFieldNames(FLookupKeyFields);
        // The returned field is discarded; the call only serves to check that the result field
        // exists.
        FLookupDataSet.FieldByName(FLookupResultField);
      }
    }


    /// <summary>
    /// Writer callback that DefineProperties pairs with ReadAttributeSet.
    /// </summary>
    internal void WriteAttributeSet(TWriter Writer)
    {
      Writer.WriteString(FAttributeSet);
    }


    /// <summary>
    /// Writes a constant true; whether the property is written at all is decided by
    /// StoreCalculated.
    /// </summary>
    internal void WriteCalculated(TWriter Writer)
    {
      Writer.WriteBoolean(true);
    }


    internal void WriteLookup(TWriter Writer)
    {
      Writer.WriteBoolean(true);
    }


    /// <summary>
    /// Builds the error without raising it, filling the message with DisplayName and the requested
    /// type name; the GetAs and SetAs methods that refuse a conversion throw what it returns. It is
    /// virtual, so descendants can change the message.
    /// </summary>
    protected internal virtual EDatabaseError AccessError([In] string TypeName)
    {
      string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAQQBjAGMAZQBzAHMARQByAHIAbwByAA=="));
      object[] Args = new object[2];
      Args[0] = DisplayName;
      Args[1] = TypeName;
      EDatabaseError result_ = new EDatabaseError(Elrevia.Vcl.Units.SysUtils.Format(Msg, Args));

      return result_;
    }


    /// <summary>
    /// A detached field counts as unmanaged; otherwise it takes the flag from its dataset.
    /// </summary>
    protected internal bool GetIsManaged()
    {
      bool result_ = default(bool);

      if (FDataSet != null)
        result_ = FDataSet.IsManaged;
      else
        result_ = false;

      return result_;
    }


    protected internal bool IsManaged
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetIsManaged();

        return result_;
      }
    }


    /// <summary>
    /// Only lookup fields react, and only when binding. A cached lookup refreshes its list, which
    /// validates along the way, while an uncached one runs the full validation. Unbinding does
    /// nothing here.
    /// </summary>
    protected internal virtual void Bind(bool Binding)
    {
      if (FFieldKind == TFieldKind.fkLookup)
      {
        if (Binding)
        {
          if (FLookupCache)
            RefreshLookupList();
          else
            ValidateLookupInfo(true);
        }
      }
    }


    /// <summary>
    /// A detached field has nothing to check; an attached field takes whatever check its dataset
    /// applies.
    /// </summary>
    protected internal void CheckInactive()
    {
      if (FDataSet != null)
        FDataSet.CheckInactive();
    }


    /// <summary>
    /// Calls the single OnChange handler if one is set; overrides can add work around this call.
    /// </summary>
    protected internal virtual void Change()
    {
      if (FOnChange != null)
        FOnChange(this);
    }


    /// <summary>
    /// Raises a field-change data event on the dataset; FDataSet must be assigned.
    /// </summary>
    protected internal void DataChanged()
    {
      FDataSet.DataEvent(TDataEvent.deFieldChange, this);
    }


    /// <summary>
    /// Registers three custom streamed properties, each pairing its reader, its writer and a store
    /// flag that is computed at registration time.
    /// </summary>
    protected internal virtual void DefineProperties(TFiler Filer)
    {
      Filer.DefineProperty(cs.akt("QQB0AHQAcgBpAGIAdQB0AGUAUwBlAHQA"), new TReaderProc(ReadAttributeSet), new TWriterProc(WriteAttributeSet), StoreAttributeSet(this, Filer));
      Filer.DefineProperty(cs.akt(""), new TReaderProc(ReadCalculated), new TWriterProc(WriteCalculated), StoreCalculated(this, Filer));
      Filer.DefineProperty(cs.akt("TABvAG8AawB1AHAA"), new TReaderProc(ReadLookup), new TWriterProc(WriteLookup), StoreLookup(this, Filer));
    }

    /// <summary>
    /// The interface call goes through the virtual method, so descendant overrides also apply to
    /// streaming.
    /// </summary>
    void IPersistentComponent.DefineProperties(TFiler Filer)
    {
      this.DefineProperties(Filer);
    }


    /// <summary>
    /// Empty hook; descendants that keep buffers release them here.
    /// </summary>
    protected internal virtual void FreeBuffers()
    {
    }


    /// <summary>
    /// The BCD value is derived from Currency, so in this class it has only Currency precision; a
    /// field that refuses floats fails through GetAsFloat along this chain.
    /// </summary>
    protected internal virtual TBcd GetAsBCD()
    {
      TBcd result_ = default(TBcd);
      result_.__Initialize__();
      result_ = (TBcd)GetAsCurrency();
      result_.CloneDigits();

      return result_;
    }


    /// <summary>
    /// In this class the Boolean, date-time, float, integer, SQL timestamp and variant getters all
    /// throw AccessError, so descendants must override any they support.
    /// </summary>
    protected internal virtual bool GetAsBoolean()
    {
      throw AccessError(cs.akt(""));
    }


    /// <summary>
    /// Allocates a DataSize unmanaged buffer, asks for non-native data and frees the buffer in
    /// finally even if GetData throws. A null value yields an empty array; otherwise the array is
    /// DataSize bytes long, which is 0 in this class.
    /// </summary>
    protected internal virtual byte[] GetAsByteArray()
    {
      byte[] result_ = null;
      IntPtr Buffer = Marshal.AllocHGlobal(DataSize);
      try
      {
        if (!GetData(Buffer, false))
        {
          result_ = new byte[0];
        }
        else
        {
          int Len = DataSize;
          if (Len < 0)
            Len = 0;
          result_ = new byte[Len];
          Marshal.Copy(Buffer, result_, 0, DataSize);
        }
      }
      finally
      {
        Marshal.FreeHGlobal(Buffer);
      }

      return result_;
    }


    /// <summary>
    /// Derived from GetAsFloat, so a descendant that supports floats gets Currency and BCD reads
    /// for free.
    /// </summary>
    protected internal virtual Elrevia.Delphi.Currency GetAsCurrency()
    {
      Elrevia.Delphi.Currency result_ = (Elrevia.Delphi.Currency)GetAsFloat();

      return result_;
    }


    protected internal virtual Elrevia.Delphi.TDateTime GetAsDateTime()
    {
      throw AccessError(cs.akt(""));
    }


    protected internal virtual double GetAsFloat()
    {
      throw AccessError(cs.akt("RgBsAG8AYQB0AA=="));
    }


    protected internal virtual int GetAsInteger()
    {
      throw AccessError(cs.akt("SQBuAHQAZQBnAGUAcgA="));
    }


    protected internal virtual TSQLTimeStamp GetAsSqlTimeStamp()
    {
      throw AccessError(cs.akt("UwBRAEwAVABpAG0AZQBTAHQAYQBtAHAA"));
    }


    /// <summary>
    /// With no typed value to show, the string form is the class description that GetClassDesc
    /// builds.
    /// </summary>
    protected internal virtual string GetAsString()
    {
      string result_ = GetClassDesc();

      return result_;
    }


    [return: Variant]
    protected internal virtual object GetAsVariant()
    {
      throw AccessError(cs.akt(""));
    }


    /// <summary>
    /// A field number of zero or less means not modifiable. In the set-key state only index fields
    /// can be edited; otherwise the field must not be read-only and the dataset must allow changes.
    /// DataSet must be assigned when FieldNo is positive.
    /// </summary>
    protected internal virtual bool GetCanModify()
    {
      bool result_ = default(bool);

      if (FieldNo > 0)
      {
        if (DataSet.State != TDataSetState.dsSetKey)
          result_ = !ReadOnly && DataSet.CanModify;
        else
          result_ = IsIndexField;
      }
      else
        result_ = false;

      return result_;
    }


    /// <summary>
    /// The class name is copied into length-prefixed byte buffers, and ShortName[0] gives the
    /// length. A leading 'T' is skipped. When at least five characters follow the start, the last
    /// five are compared with a fixed suffix and removed on a match. The rest is formatted, and the
    /// text is upper-cased only when the field is not null.
    /// </summary>
    protected internal virtual string GetClassDesc()
    {
      int Start, Len;
      string result_ = null;
      byte[] ShortName = new byte[64];
      byte[] FullClassName = new byte[256];

      Elrevia.Delphi.Units.System.bes(ref FullClassName, 255, ClassName(Elrevia.Delphi.Units.System.bbt(this) as TField.mn));
      Elrevia.Delphi.Units.System.bde(ref ShortName, FullClassName, 63);

      Start = 1;
      Len = ShortName[0];
      if (ShortName[1] == (byte)'T')
        Start = 2;

      // Example: a 12-character name starting with 'T' gives Start 2, and the five characters from
      // position 8 are compared; on a match Len becomes 7 and positions 2 to 7 (six characters)
      // are copied.
      if (Len - Start >= 5)
      {
        byte[] Suffix = new byte[64];
        Elrevia.Delphi.Units.System.bdl(ref Suffix, 64, ShortName, Len - 4, 5);
        if (Elrevia.Vcl.Units.SysUtils.CompareText(Elrevia.Delphi.Units.System.beb(Suffix), cs.akt("RgBJAEUATABEAA==")) == 0)
          Len -= 5;
      }

      object[] Args = new object[1];
      byte[] Part = new byte[64];
      Elrevia.Delphi.Units.System.bdl(ref Part, 64, ShortName, Start, Len + 1 - Start);
      Args[0] = Part;
      Elrevia.Vcl.Units.SysUtils.FmtStr(ref result_, cs.akt("KAAlAHMAKQA="), Args);

      if (!IsNull)
      {
        if (CompareStr(result_, null) != 0)
          result_ = result_.ToUpper();
        else
          result_ = "";
      }

      return result_;
    }


    /// <summary>
    /// Zero in this class, which makes GetAsByteArray, SetAsByteArray and CopyData work on empty
    /// buffers until a descendant reports a real size.
    /// </summary>
    protected internal virtual int GetDataSize()
    {
      int result_ = 0;

      return result_;
    }


    /// <summary>
    /// Copies DataSize bytes one at a time; both pointers must cover at least that many bytes.
    /// </summary>
    protected internal virtual void CopyData(IntPtr Source, IntPtr Dest)
    {
      for (int I = 0; I < DataSize; I++)
        Marshal.WriteByte(Dest, I, Marshal.ReadByte(Source, I));
    }


    protected internal virtual int GetDefaultWidth()
    {
      int result_ = 10;

      return result_;
    }


    /// <summary>
    /// Only nested, non-blob data fields are adjusted. The field's own positive Offset is added
    /// directly. Otherwise the nearest ancestor with a positive Offset adds Offset × (Size + 1).
    /// Example: base 2, own offset 0, parent offset 3 and size 4 gives 2 + 3 × 5 = 17.
    /// </summary>
    protected internal virtual int GetFieldNo()
    {
      int result_ = FFieldNo;

      if (FParentField != null && !(Elrevia.Delphi.Units.System.bbt(this) as TField.mn).IsBlob() && FieldKind == TFieldKind.fkData)
      {
        if (Offset > 0)
        {
          result_ += Offset;
        }
        else
        {
          TObjectField Parent = FParentField;
          while (Parent != null)
          {
            if (Parent.Offset > 0)
            {
              result_ += Parent.Offset * (Parent.Size + 1);
              break;
            }
            Parent = Parent.ParentField;
          }
        }
      }

      return result_;
    }


    /// <summary>
    /// True when any of custom constraint, imported constraint or default expression is non-empty;
    /// a null counts as empty through CompareStr.
    /// </summary>
    protected internal virtual bool GetHasConstraints()
    {
      bool result_ = !(CompareStr(CustomConstraint, "") == 0 && CompareStr(ImportedConstraint, "") == 0 && CompareStr(DefaultExpression, "") == 0);

      return result_;
    }


    /// <summary>
    /// A zero buffer asks GetData only whether a value exists, so nothing is copied; no value means
    /// null.
    /// </summary>
    protected internal virtual bool GetIsNull()
    {
      bool result_ = !GetData(IntPtr.Zero, true);

      return result_;
    }


    protected internal virtual int GetSize()
    {
      int result_ = FSize;

      return result_;
    }


    /// <summary>
    /// This class ignores DisplayText and uses GetAsString for both display and editing forms.
    /// </summary>
    protected internal virtual void GetText(ref string Text, bool DisplayText)
    {
      Text = GetAsString();
    }


    /// <summary>
    /// Runs the usual component handling first, then drops the lookup source if that component is
    /// being removed, so no reference to a removed dataset remains.
    /// </summary>
    protected internal virtual void Notification(System.ComponentModel.Component AComponent, TOperation Operation)
    {
      TComponentHelper.Notification(this, AComponent, Operation);
      if (Operation == TOperation.opRemove && object.Equals(AComponent, FLookupDataSet))
        FLookupDataSet = null;
    }

    void IDesignableComponent.Notification(System.ComponentModel.Component AComponent, TOperation Operation)
    {
      this.Notification(AComponent, Operation);
    }


    /// <summary>
    /// Does nothing unless the dataset is active. Entry 1 of DataEventTable is chosen for layout
    /// changes and entry 0 otherwise, with 0 as the event argument.
    /// </summary>
    protected internal void PropertyChanged(bool LayoutAffected)
    {
      if (FDataSet != null && FDataSet.Active)
        FDataSet.DataEvent(Elrevia.Vcl.Units.Db.DataEventTable[LayoutAffected ? 1 : 0], 0);
    }


    /// <summary>
    /// After the usual read, the field attaches itself to the reader's parent through the
    /// ParentField or DataSet setter, so the membership checks and list updates in those setters
    /// run on load too.
    /// </summary>
    protected internal virtual void ReadState(TReader Reader)
    {
      TComponentHelper.ReadState(this, Reader);
      if (Reader.Parent is TObjectField)
        ParentField = Reader.Parent as TObjectField;
      else if (Reader.Parent is TDataSet)
        DataSet = Reader.Parent as TDataSet;
    }

    void IDesignableComponent.ReadState(TReader Reader)
    {
      this.ReadState(Reader);
    }


    /// <summary>
    /// Goes through Currency and then float, so a field that refuses floats fails here through
    /// SetAsFloat.
    /// </summary>
    protected internal virtual void SetAsBCD([In] TBcd Value)
    {
      SetAsCurrency((Elrevia.Delphi.Currency)Value);
    }


    /// <summary>
    /// The Boolean, date-time, float, integer, SQL timestamp and string setters all throw
    /// AccessError in this class.
    /// </summary>
    protected internal virtual void SetAsBoolean(bool Value)
    {
      throw AccessError(cs.akt(""));
    }


    /// <summary>
    /// A value longer than DataSize is reported, for example 10 bytes into an 8-byte field. Managed
    /// datasets receive the array object as it is. Otherwise a zero-filled DataSize buffer is
    /// built, so 3 bytes into an 8-byte field leave 5 trailing zero bytes, and it is written in
    /// non-native format.
    /// </summary>
    protected internal virtual void SetAsByteArray([In] byte[] Value)
    {
      int ValueLength;
      if (Value == null)
        ValueLength = 0;
      else
        ValueLength = Value.Length;

      if (ValueLength > DataSize)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAFYAYQByAEIAeQB0AGUAQQByAHIAYQB5AA=="));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      if (DataSet.IsManaged)
      {
        SetData((object)Value, true);
      }
      else
      {
        IntPtr Buffer = Marshal.AllocHGlobal(DataSize);
        try
        {
          Marshal.Copy(new byte[DataSize], 0, Buffer, DataSize);
          if (Value != null)
            Marshal.Copy(Value, 0, Buffer, ValueLength);
          SetData(Buffer, false);
        }
        finally
        {
          Marshal.FreeHGlobal(Buffer);
        }
      }
    }


    /// <summary>
    /// Mirrors GetAsCurrency: Currency writes become float writes.
    /// </summary>
    protected internal virtual void SetAsCurrency(Elrevia.Delphi.Currency Value)
    {
      SetAsFloat((double)Value);
    }


    protected internal virtual void SetAsDateTime(Elrevia.Delphi.TDateTime Value)
    {
      throw AccessError(cs.akt(""));
    }


    protected internal virtual void SetAsFloat(double Value)
    {
      throw AccessError(cs.akt("RgBsAG8AYQB0AA=="));
    }


    protected internal virtual void SetAsInteger(int Value)
    {
      throw AccessError(cs.akt("SQBuAHQAZQBnAGUAcgA="));
    }


    protected internal virtual void SetAsSQLTimeStamp([In] TSQLTimeStamp Value)
    {
      throw AccessError(cs.akt("UwBRAEwAVABpAG0AZQBTAHQAYQBtAHAA"));
    }


    protected internal virtual void SetAsString([In] string Value)
    {
      throw AccessError(cs.akt(""));
    }


    /// <summary>
    /// A null variant clears the field. Anything else goes to SetVarValue, and an EVariantError
    /// from it is turned into a database error naming the field; other exceptions propagate
    /// unchanged.
    /// </summary>
    protected internal virtual void SetAsVariant([In] [Variant] object Value)
    {
      if (Elrevia.Vcl.Units.Variants.VarIsNull(Value))
      {
        Clear();
      }
      else
      {
        try
        {
          SetVarValue(Value);
        }
        catch (EVariantError)
        {
          string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAVgBhAGwAdQBlAEUAcgByAG8AcgA="));
          object[] Args = new object[1];
          Args[0] = DisplayName;
          Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
        }
      }
    }


    /// <summary>
    /// Nothing happens if the dataset is unchanged. Both datasets must be inactive, and the name is
    /// checked in the new dataset's aggregate or regular list before anything changes. The field
    /// then leaves its parent (if that parent belongs elsewhere) or its old list, and joins the new
    /// list only when no parent remains.
    /// </summary>
    protected internal virtual void SetDataSet(TDataSet ADataSet)
    {
      if (!object.Equals(ADataSet, FDataSet))
      {
        if (FDataSet != null)
          FDataSet.CheckInactive();

        if (ADataSet != null)
        {
          ADataSet.CheckInactive();
          if (FieldKind == TFieldKind.fkAggregate)
            ADataSet.cjoLyyrJD.CheckFieldName(FFieldName);
          else
            ADataSet.Hoppmgh79.CheckFieldName(FFieldName);
        }

        if (FParentField != null && !object.Equals(FParentField.DataSet, ADataSet))
        {
          FParentField.FFields.Remove(this);
          FParentField = null;
        }
        else if (FDataSet != null)
        {
          if (FieldKind == TFieldKind.fkAggregate)
            FDataSet.cjoLyyrJD.Remove(this);
          else
            FDataSet.Hoppmgh79.Remove(this);
        }

        if (ADataSet != null && FParentField == null)
        {
          if (FieldKind == TFieldKind.fkAggregate)
            ADataSet.cjoLyyrJD.Add(this);
          else
            ADataSet.Hoppmgh79.Add(this);
        }

        FDataSet = ADataSet;
      }
    }


    /// <summary>
    /// Stores the type with no check and raises no change event.
    /// </summary>
    protected internal void SetDataType(TFieldType Value)
    {
      FDataType = Value;
    }


    /// <summary>
    /// The collection first vets the new kind. When the dataset's jSUMefPtB is set, the change is
    /// bracketed by the designer's BeginDesign and EndDesign and skips CheckInactive; otherwise the
    /// dataset must be inactive. Assigning the current kind does nothing.
    /// </summary>
    protected internal virtual void SetFieldKind(TFieldKind Value)
    {
      if (FFieldKind != Value)
      {
        if (FFields != null)
          FFields.CheckFieldKind(Value, this);

        if (DataSet != null && DataSet.jSUMefPtB != null)
        {
          TDataSetDesigner Designer = DataSet.Designer;
          Designer.BeginDesign();
          try
          {
            FFieldKind = Value;
          }
          finally
          {
            Designer.EndDesign();
          }
        }
        else
        {
          CheckInactive();
          FFieldKind = Value;
        }
      }
    }


    /// <summary>
    /// Both datasets must be inactive. Attaching checks the name in the new parent, adds the field
    /// there, removes it from its dataset's list and adopts the parent's dataset. Detaching to null
    /// puts it back in its dataset's list. The old parent lets go last.
    /// </summary>
    protected internal virtual void SetParentField(TObjectField AField)
    {
      if (!object.Equals(AField, FParentField))
      {
        if (FDataSet != null)
          FDataSet.CheckInactive();

        if (AField != null)
        {
          if (AField.DataSet != null)
            AField.DataSet.CheckInactive();
          AField.Fields.CheckFieldName(FFieldName);
          AField.Fields.Add(this);
          if (FDataSet != null)
            FDataSet.Hoppmgh79.Remove(this);
          FDataSet = AField.DataSet;
        }
        else if (FDataSet != null)
        {
          FDataSet.Hoppmgh79.Add(this);
        }

        if (FParentField != null)
          FParentField.Fields.Remove(this);

        FParentField = AField;
      }
    }


    /// <summary>
    /// The dataset must be inactive. The class reference decides which sizes are legal, and in this
    /// class any nonzero size is rejected unless the class reports a blob.
    /// </summary>
    protected internal virtual void SetSize(int Value)
    {
      CheckInactive();
      (Elrevia.Delphi.Units.System.bbt(this) as TField.mn).CheckTypeSize(Value);
      FSize = Value;
    }


    /// <summary>
    /// In this class edit text goes straight to SetAsString, which throws until a descendant
    /// overrides it.
    /// </summary>
    protected internal virtual void SetText([In] string Value)
    {
      SetAsString(Value);
    }


    /// <summary>
    /// Throws in this class; SetAsVariant turns only an EVariantError from here into a field error.
    /// </summary>
    protected internal virtual void SetVarValue([In] [Variant] object Value)
    {
      throw AccessError(cs.akt(""));
    }


    /// <summary>
    /// The dataset must be inactive; the value is stored without further checks.
    /// </summary>
    protected internal void SetAutoGenerateValue([In] TAutoRefreshFlag Value)
    {
      CheckInactive();
      FAutoGenerateValue = Value;
    }


    /// <summary>
    /// Runs once. An attached field closes its whole dataset before leaving its collection. The
    /// lookup list is freed through a local variable and the result written back, and the flag is
    /// set only after base.Dispose.
    /// </summary>
    public new virtual void Dispose()
    {
      if (!Disposed_)
      {
        if (FDataSet != null)
        {
          FDataSet.Close();
          if (FFields != null)
            FFields.Remove(this);
        }

        object LookupListObject = FLookupList;
        Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref LookupListObject);
        FLookupList = LookupListObject as TLookupList;

        base.Dispose();
        Disposed_ = true;
      }
    }


    /// <summary>
    /// Null clears the field. Another field hands over its Value through the variant path, so
    /// conversions follow SetAsVariant. Anything else goes to the generic assign helper.
    /// </summary>
    public virtual void Assign(MarshalByRefObject Source)
    {
      if (Source == null)
        Clear();
      else if (Source is TField)
        Value = (Source as TField).Value;
      else
        TPersistentHelper.Assign(this, Source);
    }


    /// <summary>
    /// Each variant type code picks a typed setter. Codes 0 and 1 clear the field, codes 2, 3 and
    /// 16–18 go through Convert.ToInt32 to AsInteger, and 11 goes to AsBoolean. Codes not listed
    /// try arrays, the SQL timestamp type and the FMTBcd type before reporting an error.
    /// </summary>
    public void AssignValue([In] [Variant] object Value)
    {
      switch (Elrevia.Vcl.Units.Variants.VarType(Value))
      {
        case 0:
        case 1:
          Clear();
          break;
        case 2:
        case 3:
        case 16:
        case 17:
        case 18:
          AsInteger = Convert.ToInt32(Value);
          break;
        case 19:
        case 20:
        case 21:
          AsVariant = Value;
          break;
        case 4:
        case 5:
          AsFloat = Convert.ToDouble(Value);
          break;
        case 6:
          AsCurrency = (Elrevia.Delphi.Currency)Value;
          break;
        case 7:
        case 23:
          AsDateTime = Elrevia.Vcl.Units.Variants.VarToDateTime(Value);
          break;
        case 8:
        case 22:
          AsString = Elrevia.Vcl.Units.Variants.VarToStr(Value);
          break;
        case 11:
          AsBoolean = Convert.ToBoolean(Value);
          break;
        case 12:
          AsVariant = Value;
          break;
        case 14:
          AsBCD = Elrevia.Vcl.Units.FMTBcd.VarToBcd(Value);
          break;
        default:
          if (Elrevia.Vcl.Units.Variants.VarIsArray(Value))
          {
            AsVariant = Value;
          }
          else if (Elrevia.Vcl.Units.Variants.VarType(Value) == Elrevia.Vcl.Units.SqlTimSt.VarSQLTimeStamp())
          {
            AsDateTime = Elrevia.Vcl.Units.Variants.VarToDateTime(Value);
          }
          else if (Elrevia.Vcl.Units.Variants.VarType(Value) == Elrevia.Vcl.Units.FMTBcd.VarFMTBcd())
          {
            AsBCD = Elrevia.Vcl.Units.FMTBcd.VarToBcd(Value);
          }
          else
          {
            string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAVgBhAGwAdQBlAEUAcgByAG8AcgA="));
            object[] Args = new object[1];
            Args[0] = DisplayName;
            Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
          }
          break;
      }
    }


    /// <summary>
    /// Only data and internal-calc fields write a null value; every other kind keeps its value.
    /// </summary>
    public virtual void Clear()
    {
      TFieldKind Kind = FieldKind;
      if (Kind == TFieldKind.fkData || Kind == TFieldKind.fkInternalCalc)
        SetData(IntPtr.Zero, true);
    }


    /// <summary>
    /// Asks an active dataset to focus the control showing this field; it does nothing otherwise.
    /// </summary>
    public void FocusControl()
    {
      if (FDataSet != null && FDataSet.Active)
        FDataSet.DataEvent(TDataEvent.deFocusControl, this);
    }


    /// <summary>
    /// A missing dataset is reported first. During validation the pending FValueBuffer answers:
    /// non-zero means a value exists, and it is copied when Buffer is non-zero. Otherwise the
    /// dataset supplies the data.
    /// </summary>
    public bool GetData(IntPtr Buffer, [Optional, DefaultParameterValue(true)] bool NativeFormat)
    {
      bool result_ = default(bool);

      if (FDataSet == null)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBEAGEAdABhAFMAZQB0AE0AaQBzAHMAaQBuAGcA"));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      if (FValidating)
      {
        result_ = FValueBuffer != IntPtr.Zero;
        if (result_ && Buffer != IntPtr.Zero)
          CopyData(FValueBuffer, Buffer);
      }
      else
        result_ = FDataSet.GetFieldData(this, Buffer, NativeFormat);

      return result_;
    }


    /// <summary>
    /// Buffer starts as null. During validation this form reports an error instead of reading
    /// FValueBuffer; otherwise the dataset fills the object.
    /// </summary>
    public bool GetData([Variant] out object Buffer, [Optional, DefaultParameterValue(true)] bool NativeFormat)
    {
      bool result_ = false;
      Buffer = null;

      if (FDataSet == null)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBEAGEAdABhAFMAZQB0AE0AaQBzAHMAaQBuAGcA"));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      if (FValidating)
        Elrevia.Vcl.Units.Db.DatabaseError(cs.akt(""), null);
      else
        result_ = FDataSet.GetFieldData(this, out Buffer, NativeFormat);

      return result_;
    }


    /// <summary>
    /// The parent field comes first, then the dataset; a detached field returns null.
    /// </summary>
    public virtual System.ComponentModel.Component GetParentComponent()
    {
      System.ComponentModel.Component result_;

      if (ParentField != null)
        result_ = ParentField;
      else
        result_ = DataSet;

      return result_;
    }


    public virtual bool HasParent()
    {
      bool result_ = true;

      return result_;
    }


    /// <summary>
    /// The lookup source's Active state is remembered, then the source is validated, which opens
    /// it. The list is cleared, and every record from First to Eof adds a key/result pair while
    /// controls are disabled. The nested finally blocks re-enable controls and restore Active even
    /// on failure.
    /// </summary>
    public void RefreshLookupList()
    {
      if (FLookupDataSet != null)
      {
        bool WasActive = FLookupDataSet.Active;
        ValidateLookupInfo(true);
        TDataSet LookupSource = FLookupDataSet;
        try
        {
          LookupList.Clear();
          LookupSource.DisableControls();
          try
          {
            LookupSource.First();
            while (!LookupSource.Eof)
            {
              FLookupList.Add(LookupSource.get_FieldValues(FLookupKeyFields), LookupSource.get_FieldValues(FLookupResultField));
              LookupSource.Next();
            }
          }
          finally
          {
            LookupSource.EnableControls();
          }
        }
        finally
        {
          LookupSource.Active = WasActive;
        }
      }
      else
        ValidateLookupInfo(false);
    }


    /// <summary>
    /// The buffer is published in FValueBuffer for exactly the SetFieldData call and reset in
    /// finally. Validate keeps an FValueBuffer that is already set, so a validation that runs
    /// during this call sees the pending value.
    /// </summary>
    public void SetData(IntPtr Buffer, [Optional, DefaultParameterValue(true)] bool NativeFormat)
    {
      if (FDataSet == null)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBEAGEAdABhAFMAZQB0AE0AaQBzAHMAaQBuAGcA"));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      FValueBuffer = Buffer;
      try
      {
        FDataSet.SetFieldData(this, Buffer, NativeFormat);
      }
      finally
      {
        FValueBuffer = IntPtr.Zero;
      }
    }


    /// <summary>
    /// Unlike the pointer form, this one sets no FValueBuffer, so validation during the call cannot
    /// read the pending value through GetData.
    /// </summary>
    public void SetData([Variant] object Buffer, [Optional, DefaultParameterValue(true)] bool NativeFormat)
    {
      if (FDataSet == null)
      {
        string Msg = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBEAGEAdABhAFMAZQB0AE0AaQBzAHMAaQBuAGcA"));
        object[] Args = new object[1];
        Args[0] = DisplayName;
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Msg, Args, null);
      }

      FDataSet.SetFieldData(this, Buffer, NativeFormat);
    }


    /// <summary>
    /// Empty hook that descendants override to react to a type change.
    /// </summary>
    public virtual void SetFieldType(TFieldType Value)
    {
    }


    /// <summary>
    /// Ignored while loading, since ReadState attaches the field then. An object field becomes the
    /// parent; any other component is cast to TDataSet, so null detaches and an unrelated type
    /// throws InvalidCastException.
    /// </summary>
    public virtual void SetParentComponent(System.ComponentModel.Component AParent)
    {
      if ((TComponentHelper.get_ComponentState(this) & TComponentState.csLoading) == 0)
      {
        if (AParent is TObjectField)
          ParentField = (TObjectField)AParent;
        else
          DataSet = (TDataSet)AParent;
      }
    }


    /// <summary>
    /// Without an OnValidate handler nothing happens. FValueBuffer is taken from Buffer only if it
    /// is still zero, and FValidating is cleared in finally, while FValueBuffer itself is left for
    /// SetData to reset.
    /// </summary>
    public void Validate(IntPtr Buffer)
    {
      if (get_OnValidate() != null)
      {
        if (FValueBuffer == IntPtr.Zero)
          FValueBuffer = Buffer;

        FValidating = true;
        try
        {
          get_OnValidate()(this);
        }
        finally
        {
          FValidating = false;
        }
      }
    }


    /// <summary>
    /// The typed properties below are thin wrappers; the conversion rules live in the virtual GetAs
    /// and SetAs methods, so overriding those changes every property at once.
    /// </summary>
    [Browsable(false)]
    public Elrevia.Delphi.Currency AsCurrency
    {
      get
      {
        Elrevia.Delphi.Currency result_ = default(Elrevia.Delphi.Currency);
        result_ = GetAsCurrency();

        return result_;
      }

      set {
        SetAsCurrency(value);
      }
    }


    [Browsable(false)]
		public Elrevia.Delphi.TDateTime AsDateTime
    {
      get
      {
        Elrevia.Delphi.TDateTime result_ = default(Elrevia.Delphi.TDateTime);
        result_ = GetAsDateTime();

        return result_;
      }

      set {
        SetAsDateTime(value);
      }
    }

    [Browsable(false)]
    public TSQLTimeStamp AsSQLTimeStamp
    {
      get
      {
        TSQLTimeStamp result_ = default(TSQLTimeStamp);
        result_ = GetAsSqlTimeStamp();

        return result_;
      }

      set {
        SetAsSQLTimeStamp(value);
      }
    }

    [Browsable(false)]
    public double AsFloat
    {
      get
      {
        double result_ = default(double);
        result_ = GetAsFloat();

        return result_;
      }

      set {
        SetAsFloat(value);
      }
    }

    [Browsable(false)]
    public Int32 AsInteger
    {
      get
      {
        Int32 result_ = default(Int32);
        result_ = GetAsInteger();

        return result_;
      }

      set {
        SetAsInteger(value);
      }
    }

    /// <summary>
    /// Contains the value of the field in string form.
    /// </summary>
    [Browsable(false)]
    public string AsString
    {
      get
      {
        string result_ = default(string);
        result_ = GetAsString();

        return result_;
      }

      set {
        SetAsString(value);
      }
    }

    [Variant]
    [Browsable(false)]
    public object AsVariant
    {
      [return: Variant]
      get
      {
        object result_ = default(object);
        result_ = GetAsVariant();

        return result_;
      }

      [param: Variant]
      set {
        SetAsVariant(value);
      }
    }


    /// <summary>
    /// Contains the value of the field as a BCD value.
    /// </summary>
    [Browsable(false)]
    public TBcd AsBCD
    {
      // Calls CloneDigits on the value from GetAsBCD before returning it.
      get
      {
        TBcd result_ = default(TBcd);
        result_.__Initialize__();
        result_ = GetAsBCD();
        result_.CloneDigits();

        return result_;
      }

      set {
        SetAsBCD(value);
      }
    }

    /// <summary>
    /// Contains the value of the field as a Boolean value.
    /// </summary>
    [Browsable(false)]
    public bool AsBoolean
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetAsBoolean();

        return result_;
      }

      set
      {
        SetAsBoolean(value);
      }
    }

    [Browsable(false)]
    public string AttributeSet
    {
      get
      {
        string result_ = default(string);
        result_ = FAttributeSet;

        return result_;
      }

      set
      {
        FAttributeSet = value;
      }
    }

    /// <summary>
    /// Writing goes through SetCalculated, so false only resets a field that is currently
    /// calculated.
    /// </summary>
    [Browsable(false)]
    public bool Calculated
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetCalculated();

        return result_;
      }

      set
      {
        SetCalculated(value);
      }
    }


    [DefaultValue((short)0)]
    [Browsable(true)]
		public TAutoRefreshFlag AutoGenerateValue
    {
      get
      {
        TAutoRefreshFlag result_ = default(TAutoRefreshFlag);
        result_ = FAutoGenerateValue;

        return result_;
      }

      set {
        SetAutoGenerateValue(value);
      }
    }

    [Browsable(true)]
    public string CustomConstraint
    {
      get
      {
        string result_ = default(string);
        result_ = FCustomConstraint;

        return result_;
      }

      set
      {
        FCustomConstraint = value;
      }
    }

    [Browsable(true)]
    public string ConstraintErrorMessage
    {
      get
      {
        string result_ = default(string);
        result_ = FConstraintErrorMessage;

        return result_;
      }

      set
      {
        FConstraintErrorMessage = value;
      }
    }

    [Browsable(true)]
    public string DefaultExpression
    {
      get
      {
        string result_ = default(string);
        result_ = FDefaultExpression;

        return result_;
      }

      set
      {
        FDefaultExpression = value;
      }
    }

    /// <summary>
    /// Read-only; see GetCanModify for the state rules.
    /// </summary>
    [Browsable(false)]
    public bool CanModify
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetCanModify();

        return result_;
      }
    }


    [Browsable(false)]
    [Variant]
    public object CurValue
    {
      [return: Variant]
      get
      {
        object result_ = default(object);
        result_ = GetCurValue();

        return result_;
      }
    }

    [Browsable(false)]
    public TDataSet DataSet
    {
      get
      {
        TDataSet result_ = default(TDataSet);
        result_ = FDataSet;

        return result_;
      }

      set {
        SetDataSet(value);
      }
    }

    /// <summary>
    /// The dataset link is never streamed as a property; on load ReadState attaches the field to
    /// the reader's parent instead.
    /// </summary>
    public bool stored_DataSet()
    {
      bool result_ = default(bool);
      result_ = false;

      return result_;
    }
   
    [Browsable(false)]
    public int DataSize
    {
      get
      {
        int result_ = default(int);
        result_ = GetDataSize();

        return result_;
      }
    }


    [Browsable(false)]
		public TFieldType DataType
    {
      get
      {
        TFieldType result_ = default(TFieldType);
        result_ = FDataType;

        return result_;
      }
    }

    /// <summary>
    /// Asymmetric: the setter stores "" for a label equal to the field name, while the getter
    /// returns DisplayName, never an empty string while a field name is set.
    /// </summary>
    [Browsable(true)]
    public string DisplayLabel
    {
      get
      {
        string result_ = default(string);
        result_ = GetDisplayLabel();

        return result_;
      }

      set {
        SetDisplayLabel(value);
      }
    }

    public bool stored_DisplayLabel()
    {
      bool result_ = default(bool);
      result_ = IsDisplayLabelStored();

      return result_;
    }

    [Browsable(false)]
    public string DisplayName
    {
      get
      {
        string result_ = default(string);
        result_ = GetDisplayName();

        return result_;
      }
    }

    /// <summary>
    /// Gets the displayed contents of a field.
    /// </summary>
    [Browsable(false)]
    public string DisplayText
    {
      get
      {
        string result_ = default(string);
        result_ = GetDisplayText();

        return result_;
      }
    }

    [Browsable(true)]
    public int DisplayWidth
    {
      get
      {
        int result_ = default(int);
        result_ = GetDisplayWidth();

        return result_;
      }

      set
      {
        SetDisplayWidth(value);
      }
    }

    public bool stored_DisplayWidth()
    {
      bool result_ = default(bool);
      result_ = IsDisplayWidthStored();

      return result_;
    }

    [TEditMask]
    [Browsable(false)]
    public string EditMask
    {
      [return: TEditMask]get
      {
        string result_ = default(string);
        result_ = FEditMask;

        return result_;
      }

      [param: TEditMask]set {
        SetEditMask(value);
      }
    }

    /// <summary>
    /// Read-only companion that returns the same mask text as EditMask.
    /// </summary>
    [TEditMask]
    [Browsable(false)]
    public string EditMaskPtr
    {
      [return: TEditMask]get
      {
        string result_ = default(string);
        result_ = FEditMask;

        return result_;
      }
    }

    /// <summary>
    /// See GetFieldNo for how nested offsets are added.
    /// </summary>
    [Browsable(false)]
    public int FieldNo
    {
      get
      {
        Int32 result_ = default(Int32);
        result_ = GetFieldNo();

        return result_;
      }
    }

    [Browsable(false)]
    public string FullName
    {
      get
      {
        string result_ = default(string);
        result_ = this.GetFullName();

        return result_;
      }
    }

    /// <summary>
    /// Checks whether the field is part of the current index of a dataset.
    /// </summary>
    [Browsable(false)]
    public bool IsIndexField
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetIsIndexField();

        return result_;
      }
    }

    [Browsable(false)]
    public bool IsNull
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetIsNull();

        return result_;
      }
    }

    /// <summary>
    /// Writing goes through SetLookup, so false only resets a field that is currently a lookup.
    /// </summary>
    [Browsable(false)]
    public bool Lookup
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetLookup();

        return result_;
      }

      set {
        SetLookup(value);
      }
    }

    /// <summary>
    /// Never null until Dispose, because the getter creates the list on demand.
    /// </summary>
    [Browsable(false)]
    public TLookupList LookupList
    {
      get
      {
        TLookupList result_ = default(TLookupList);
        result_ = GetLookupList();

        return result_;
      }
    }

    [Variant]
    [Browsable(false)]
    public object NewValue
    {
      [return: Variant]
      get
      {
        object result_ = default(object);
        result_ = GetNewValue();

        return result_;
      }

      [param: Variant]
      set {
        SetNewValue(value);
      }
    }

    /// <summary>
    /// Read-only here; GetFieldNo reads it to shift numbers of nested data fields.
    /// </summary>
    [Browsable(false)]
    public int Offset
    {
      get
      {
        Int32 result_ = default(Int32);
        result_ = FOffset;

        return result_;
      }
    }

    [Browsable(false)]
    [Variant]
    public object OldValue
    {
      [return: Variant]
      get
      {
        object result_ = default(object);
        result_ = GetOldValue();

        return result_;
      }
    }

    [Browsable(false)]
    public TObjectField ParentField
    {
      get
      {
        TObjectField result_ = default(TObjectField);
        result_ = FParentField;

        return result_;
      }

      set {
        SetParentField(value);
      }
    }

    [Browsable(false)]
    public int Size
    {
      get
      {
        int result_ = default(int);
        result_ = GetSize();

        return result_;
      }

      set
      {
        SetSize(value);
      }
    }


    [Browsable(false)]
    public string Text
    {
      get
      {
        string result_ = default(string);
        result_ = GetEditText();

        return result_;
      }

      set {
        SetEditText(value);
      }
    }

    [Browsable(false)]
    public byte[] ValidChars
    {
      get
      {
        byte[] result_ = default(byte[]);
        Elrevia.Delphi.Units.System.bcl(ref result_, FValidChars, 32);

        return result_;
      }

      set
      {
        Elrevia.Delphi.Units.System.bcl(ref FValidChars, value, 32);
      }
    }

    /// <summary>
    /// Same paths as AsVariant: reads through GetAsVariant and writes through SetAsVariant, so a
    /// null variant clears the field.
    /// </summary>
    [Variant]
    [Browsable(false)]
    public object Value
    {
      [return: Variant]
      get
      {
        object result_ = default(object);
        result_ = GetAsVariant();

        return result_;
      }

      [param: Variant]
      set
      {
        SetAsVariant(value);
      }
    }

    [Browsable(true)]
    [DefaultValue((short)0)]
    public TAlignment Alignment
    {
      get
      {
        TAlignment result_ = default(TAlignment);
        result_ = FAlignment;

        return result_;
      }

      set {
        SetAlignment(value);
      }
    }


    /// <summary>
    /// Writes go through SetFieldKind, which asks the collection to vet the kind and needs an
    /// inactive dataset unless the designer path is used.
    /// </summary>
    [Browsable(true)]
    [DefaultValue((short)0)]
		public TFieldKind FieldKind
    {
      get
      {
        TFieldKind result_ = default(TFieldKind);
        result_ = FFieldKind;

        return result_;
      }

      set {
        SetFieldKind(value);
      }
    }

    /// <summary>
    /// Renaming goes through SetFieldName, with its inactive-dataset and duplicate-name checks.
    /// </summary>
    [Browsable(true)]
    public string FieldName
    {
      get
      {
        string result_ = default(string);
        result_ = FFieldName;

        return result_;
      }

      set {
        SetFieldName(value);
      }
    }

    /// <summary>
    /// Read-only; true when any constraint text or default expression is set.
    /// </summary>
    [DefaultValue((short)0)]
    [Browsable(true)]
    public bool HasConstraints
    {
      get
      {
        bool result_ = default(bool);
        result_ = GetHasConstraints();

        return result_;
      }
    }

    [Browsable(true)]
    public int Index
    {
      get
      {
        Int32 result_ = default(Int32);
        result_ = GetIndex();

        return result_;
      }

      set {
        SetIndex(value);
      }
    }

    /// <summary>
    /// The position is not streamed; it comes from the order of the owning collection instead.
    /// </summary>
    public bool stored_Index()
    {
      bool result_ = default(bool);
      result_ = false;

      return result_;
    }

    [Browsable(true)]
    public string ImportedConstraint
    {
      get
      {
        string result_ = default(string);
        result_ = FImportedConstraint;

        return result_;
      }

      set {
        FImportedConstraint = value;
      }
    }

    [Browsable(true)]
    public TDataSet LookupDataSet
    {
      get
      {
        TDataSet result_ = default(TDataSet);
        result_ = FLookupDataSet;

        return result_;
      }

      set
      {
        SetLookupDataSet(value);
      }
    }

    [Browsable(true)]
    public string LookupKeyFields
    {
      get
      {
        string result_ = default(string);
        result_ = FLookupKeyFields;

        return result_;
      }

      set {
        SetLookupKeyFields(value);
      }
    }

    [Browsable(true)]
    public string LookupResultField
    {
      get
      {
        string result_ = default(string);
        result_ = FLookupResultField;

        return result_;
      }

      set
      {
        SetLookupResultField(value);
      }
    }

    [Browsable(true)]
    public string KeyFields
    {
      get
      {
        string result_ = default(string);
        result_ = FKeyFields;

        return result_;
      }

      set
      {
        SetKeyFields(value);
      }
    }

    [DefaultValue((short)0)]
    [Browsable(true)]
    public bool LookupCache
    {
      get
      {
        bool result_ = default(bool);
        result_ = FLookupCache;

        return result_;
      }

      set {
        SetLookupCache(value);
      }
    }

    [Browsable(true)]
    public string Origin
    {
      get
      {
        string result_ = default(string);
        result_ = FOrigin;

        return result_;
      }

      set {
        FOrigin = value;
      }
    }


    [Browsable(true)]
    [DefaultValue((short)3)]
    public TProviderFlags ProviderFlags
    {
      get
      {
        TProviderFlags result_ = default(TProviderFlags);
        result_ = FProviderFlags;

        return result_;
      }

      set {
        FProviderFlags = value;
      }
    }

    [Browsable(true)]
    [DefaultValue((short)0)]
    public bool ReadOnly
    {
      get
      {
        bool result_ = default(bool);
        result_ = FReadOnly;

        return result_;
      }

      set
      {
        SetReadOnly(value);
      }
    }

    /// <summary>
    /// Specifies whether non-Null values are required for the field.
    /// </summary>
    [Browsable(true)]
    [DefaultValue((short)0)]
    public bool Required
    {
      get
      {
        bool result_ = default(bool);
        result_ = FRequired;

        return result_;
      }

      set {
        FRequired = value;
      }
    }

    [DefaultValue((short)(-1))]
    [Browsable(true)]
    public bool Visible
    {
      get
      {
        bool result_ = default(bool);
        result_ = FVisible;

        return result_;
      }

      set
      {
        SetVisible(value);
      }
    }


        /// <summary>
        /// Adding a handler replaces the stored one instead of chaining it. Removing clears it only
        /// when the same delegate is passed. The Synchronized accessors lock on the instance.
        /// </summary>
        public event TFieldNotifyEvent OnChange
    {
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
      {
        this.set_OnChange(value);
      }
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
      {
        if (get_OnChange() == value)
          this.set_OnChange(null);
      }
    }
    [MethodImplAttribute(MethodImplOptions.Synchronized)]public TFieldNotifyEvent get_OnChange()
    {
      TFieldNotifyEvent result_ = default(TFieldNotifyEvent);
      result_ = FOnChange;

      return result_;
    }

    [MethodImplAttribute(MethodImplOptions.Synchronized)]public void set_OnChange(TFieldNotifyEvent AValue)
    {
      FOnChange = AValue;
    }


        /// <summary>
        /// These three hold one handler each, like FOnChange, and their event accessors follow the
        /// same replace-on-add rule.
        /// </summary>
        internal TFieldGetTextEvent FOnGetText;
    internal TFieldSetTextEvent FOnSetText;
    internal TFieldNotifyEvent FOnValidate;

    /// <summary>
    /// When a handler is set, GetDisplayText and GetEditText call it instead of GetText.
    /// </summary>
    public event TFieldGetTextEvent OnGetText
    {
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
      {
        this.set_OnGetText(value);
      }
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
      {
        if (get_OnGetText() == value)
          this.set_OnGetText(null);
      }
    }
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public TFieldGetTextEvent get_OnGetText()
    {
      TFieldGetTextEvent result_ = default(TFieldGetTextEvent);
      result_ = FOnGetText;

      return result_;
    }

    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public void set_OnGetText(TFieldGetTextEvent AValue)
    {
      FOnGetText = AValue;
    }


        /// <summary>
        /// When a handler is set, SetEditText calls it instead of SetText.
        /// </summary>
        public event TFieldSetTextEvent OnSetText
    {
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
      {
        this.set_OnSetText(value);
      }
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
      {
        if (get_OnSetText() == value)
          this.set_OnSetText(null);
      }
    }
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public TFieldSetTextEvent get_OnSetText()
    {
      TFieldSetTextEvent result_ = default(TFieldSetTextEvent);
      result_ = FOnSetText;

      return result_;
    }

    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public void set_OnSetText(TFieldSetTextEvent AValue)
    {
      FOnSetText = AValue;
    }


        /// <summary>
        /// Validate runs this handler with FValidating set; with no handler, Validate does nothing.
        /// </summary>
        public event TFieldNotifyEvent OnValidate
    {
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
      {
        this.set_OnValidate(value);
      }
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
      {
        if (get_OnValidate() == value)
          this.set_OnValidate(null);
      }
    }
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public TFieldNotifyEvent get_OnValidate()
    {
      TFieldNotifyEvent result_ = default(TFieldNotifyEvent);
      result_ = FOnValidate;

      return result_;
    }

    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]public void set_OnValidate(TFieldNotifyEvent AValue)
    {
      FOnValidate = AValue;
    }



    /// <summary>
    /// The component members from here on forward to TComponentHelper with this instance, so
    /// naming, ownership and design-time state follow the shared component rules.
    /// </summary>
    [return: TComponentName]
    protected internal string GetName()
    {
      return TComponentHelper.GetName(this);
    }

    

    [SpecialName]
    [return: TComponentName]
    public string get_Name()
    {
      string result_ = default(string);
      result_ = this.GetName();

      return result_;
    }



    protected internal virtual void SetName([In] [TComponentName]
    string NewName)
    {
      TComponentHelper.SetName(this, NewName);
    }

    /// <summary>
    /// Explicit interface members call the virtual protected versions, so descendant overrides also
    /// apply to callers that use the interface.
    /// </summary>
    void IDesignableComponent.SetName([In]
    string NewName)
    {
      this.SetName(NewName);
    }


    [SpecialName]
    public void set_Name([In] [TComponentName]
    string NewName)
    {
      this.SetName(NewName);
    }

    public bool stored_Name()
    {
      return TComponentHelper.stored_Name(this);
    }

    [return: Variant]
    protected internal object GetTag()
    {
      return TComponentHelper.GetTag(this);
    }


    [Browsable(true)]
    [Variant]
    public object Tag
    {
      [return: Variant]get
      {
        object result_ = default(object);
        result_ = GetTag();

        return result_;
      }

      [param: Variant]set
      {
        SetTag(value);
      }
    }


    protected internal void SetTag([Variant]
    object Value)
    {
      TComponentHelper.SetTag(this, Value);
    }


    protected internal void ChangeName([In] [TComponentName]
    string NewName)
    {
      TComponentHelper.ChangeName(this, NewName);
    }


    /// <summary>
    /// Forwards to the helper so children are enumerated the way every helper-based component does
    /// it.
    /// </summary>
    protected internal virtual void GetChildren(TGetChildProc Proc, System.ComponentModel.Component Root)
    {
      TComponentHelper.GetChildren(this, Proc, Root);
    }

    void IDesignableComponent.GetChildren(TGetChildProc Proc, System.ComponentModel.Component Root)
    {
      this.GetChildren(Proc, Root);
    }


    protected internal virtual System.ComponentModel.Component GetChildOwner()
    {
      return TComponentHelper.GetChildOwner(this);
    }

    System.ComponentModel.Component IDesignableComponent.GetChildOwner()
    {
      return this.GetChildOwner();
    }


    protected internal virtual System.ComponentModel.Component GetChildParent()
    {
      return TComponentHelper.GetChildParent(this);
    }

    System.ComponentModel.Component IDesignableComponent.GetChildParent()
    {
      return this.GetChildParent();
    }


    protected internal virtual MarshalByRefObject GetOwner()
    {
      return TComponentHelper.GetOwner(this);
    }

    MarshalByRefObject IPersistentComponent.GetOwner()
    {
      return this.GetOwner();
    }


    protected internal TComponentSite GetSiteObject()
    {
      return TComponentHelper.GetSiteObject(this);
    }

    protected internal void HandleDisposed(object Sender, System.EventArgs Args)
    {
      TComponentHelper.HandleDisposed(this, Sender, Args);
    }


    /// <summary>
    /// Loading completion is forwarded unchanged; a descendant can override it to fix up state
    /// after streaming.
    /// </summary>
    protected internal virtual void Loaded()
    {
      TComponentHelper.Loaded(this);
    }

    void IDesignableComponent.Loaded()
    {
      this.Loaded();
    }


    protected internal virtual void PaletteCreated()
    {
      TComponentHelper.PaletteCreated(this);
    }

    void IDesignableComponent.PaletteCreated()
    {
      this.PaletteCreated();
    }

    protected internal void SetAncestor(bool Value)
    {
      TComponentHelper.SetAncestor(this, Value);
    }

    protected internal void SetDesigning(bool Value, [System.Runtime.InteropServices.DefaultParameterValue(true)]
    bool SetChildren)
    {
      TComponentHelper.SetDesigning(this, Value, SetChildren);
    }

    protected internal void SetInline(bool Value)
    {
      TComponentHelper.SetInline(this, Value);
    }

    protected internal void SetDesignInstance(bool Value)
    {
      TComponentHelper.SetDesignInstance(this, Value);
    }


    protected internal virtual void SetChildOrder(System.ComponentModel.Component Child, int Order)
    {
      TComponentHelper.SetChildOrder(this, Child, Order);
    }

    void IDesignableComponent.SetChildOrder(System.ComponentModel.Component Child, int Order)
    {
      this.SetChildOrder(Child, Order);
    }


    protected internal virtual void Updating()
    {
      TComponentHelper.Updating(this);
    }

    void IDesignableComponent.Updating()
    {
      this.Updating();
    }


    protected internal virtual void Updated()
    {
      TComponentHelper.Updated(this);
    }

    void IDesignableComponent.Updated()
    {
      this.Updated();
    }


    protected internal virtual void ValidateRename(System.ComponentModel.Component AComponent, [In]
    string CurName, [In]
    string NewName)
    {
      TComponentHelper.ValidateRename(this, AComponent, CurName, NewName);
    }

    void IDesignableComponent.ValidateRename(System.ComponentModel.Component AComponent, string CurName, string NewName)
    {
      this.ValidateRename(AComponent, CurName, NewName);
    }


    protected internal virtual void ValidateContainer(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.ValidateContainer(this, AComponent);
    }

    void IDesignableComponent.ValidateContainer(System.ComponentModel.Component AComponent)
    {
      this.ValidateContainer(AComponent);
    }


    protected internal virtual void ValidateInsert(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.ValidateInsert(this, AComponent);
    }

    void IDesignableComponent.ValidateInsert(System.ComponentModel.Component AComponent)
    {
      this.ValidateInsert(AComponent);
    }


    protected internal virtual void WriteState(TWriter Writer)
    {
      TComponentHelper.WriteState(this, Writer);
    }

    void IDesignableComponent.WriteState(TWriter Writer)
    {
      this.WriteState(Writer);
    }


    public void DestroyComponents()
    {
      TComponentHelper.DestroyComponents(this);
    }

    public void Destroying()
    {
      TComponentHelper.Destroying(this);
    }


    public virtual bool ExecuteAction(TBasicAction Action)
    {
      return TComponentHelper.ExecuteAction(this, Action);
    }


    public System.ComponentModel.Component FindComponent([In]
    string AName)
    {
      return TComponentHelper.FindComponent(this, AName);
    }


    public void FreeNotification(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.FreeNotification(this, AComponent);
    }


    public void RemoveFreeNotification(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.RemoveFreeNotification(this, AComponent);
    }


    public TComponentEnumerator GetEnumerator()
    {
      return TComponentHelper.GetEnumerator(this);
    }


    public virtual string GetNamePath()
    {
      return TComponentHelper.GetNamePath(this);
    }


    public void InsertComponent(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.InsertComponent(this, AComponent);
    }


    public void RemoveComponent(System.ComponentModel.Component AComponent)
    {
      TComponentHelper.RemoveComponent(this, AComponent);
    }

    public void SetSubComponent(bool IsSubComponent)
    {
      TComponentHelper.SetSubComponent(this, IsSubComponent);
    }


    public virtual bool UpdateAction(TBasicAction Action)
    {
      return TComponentHelper.UpdateAction(this, Action);
    }


    public bool IsImplementorOf([In] [Elrevia.Delphi.IInterface] object I)
    {
      return TComponentHelper.IsImplementorOf(this, I);
    }


    public bool ReferenceInterface([In] [Elrevia.Delphi.IInterface] object I, TOperation Operation)
    {
      return TComponentHelper.ReferenceInterface(this, I, Operation);
    }


    public static void ChangeComponentName(System.ComponentModel.Component Instance, [In]
    string NewName)
    {
      TComponentHelper.ChangeComponentName(Instance, NewName);
    }


    public static void SetComponentParent(System.ComponentModel.Component Instance, System.ComponentModel.Component Parent)
    {
      TComponentHelper.SetComponentParent(Instance, Parent);
    }


    /// <summary>
    /// Copying into another object is forwarded to the persistent helper, the counterpart of
    /// Assign's fallback case.
    /// </summary>
    protected internal virtual void AssignTo(MarshalByRefObject Dest)
    {
      TPersistentHelper.AssignTo(this, Dest);
    }

    void IPersistentComponent.AssignTo(MarshalByRefObject Dest)
    {
      this.AssignTo(Dest);
    }



    public virtual IDesignerNotify GetRootDesigner()
    {
      return TPersistentHelper.GetRootDesigner(this);
    }


    /// <summary>
    /// Freeing goes through the object helper, not through Dispose directly.
    /// </summary>
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }


    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }


    /// <summary>
    /// These static members take a class reference instead of an instance and forward it to
    /// TObjectHelper; GetClassDesc calls ClassName with this instance's class reference.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static string ClassName(TField.mn Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }


    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static bool ClassNameIs(TField.mn Self, [In]
    string Name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }


    [Elrevia.Delphi.TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(TField.mn Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }


    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static System.Type ClassInfo(TField.mn Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }

    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static bool InheritsFrom(TField.mn Self, Elrevia.Delphi.ClassRef AClass)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }


    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static System.Reflection.MemberInfo MethodAddress(TField.mn Self, [In]
    string AName)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }


    [Elrevia.Delphi.TMethodAttribute(4u)]
    public static string MethodName(TField.mn Self, System.Reflection.MemberInfo ACode)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }


    public object FieldAddress([In]
    string AName)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }


    public void Dispatch(ref object @Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref @Message);
    }

  /// <summary>
  /// With an ancestor, the value is stored only when it differs case-insensitively from the
  /// ancestor's; without one, only when non-empty.
  /// </summary>
  private static bool StoreAttributeSet([In] TField Field, [In] TFiler Filer)
  {
    bool result_ = default(bool);
    if (Filer.Ancestor != null)
    {
      result_ = (Elrevia.Vcl.Units.SysUtils.CompareText(Field.FAttributeSet, (Filer.Ancestor as TField).FAttributeSet) != 0);
    }
    else
    {
      result_ = (CompareStr(Field.FAttributeSet, "") != 0);
    }

    return result_;
  }


  /// <summary>
  /// With an ancestor, stored only when the calculated flag differs from the ancestor's; without
  /// one, only when the field is calculated.
  /// </summary>
  private static bool StoreCalculated([In] TField Field, [In] TFiler Filer)
  {
    bool result_ = default(bool);
    if (Filer.Ancestor != null)
    {
      result_ = Field.Calculated != (Filer.Ancestor as TField).Calculated;
    }
    else
    {
      result_ = Field.Calculated;
    }

    return result_;
  }


  /// <summary>
  /// Same rule as StoreCalculated, applied to the lookup flag.
  /// </summary>
  private static bool StoreLookup([In] TField Field, [In] TFiler Filer)
  {
    bool result_ = default(bool);
    if (Filer.Ancestor != null)
    {
      result_ = Field.Lookup != (Filer.Ancestor as TField).Lookup;
    }
    else
    {
      result_ = Field.Lookup;
    }

    return result_;
  }

  [CLSCompliant(false)]
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  [ComVisible(false)]
  public partial class mn : Elrevia.Delphi.ClassRef
  {

    /// <summary>
    /// Shared class-reference instance, created once by the static constructor.
    /// </summary>
    public static TField.mn FieldClass;

    /// <summary>
    /// Binds this class reference to the TField type so that instance-related helpers resolve to
    /// it.
    /// </summary>
    public mn()
    : base()
    {
      FInstanceTypeHandle = typeof(TField).TypeHandle;
    }

    /// <summary>
    /// Creates the shared FieldClass and then forces TField's static constructor, so TField's own
    /// static setup is done once the class reference exists.
    /// </summary>
    static mn()
    {
      FieldClass = new TField.mn();
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TField).TypeHandle);
    }


    /// <summary>
    /// Checks the value placed in Size for valdity though.
    /// </summary>
    protected internal virtual void CheckTypeSize(int Value)
    {
      // Zero is accepted for every class; a nonzero size is reported unless IsBlob returns true,
      // which it does not in this class.
      if (Value != 0 && !IsBlob())
        Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Vcl.Units.DBConsts.SInvalidFieldSize, null);
    }


    /// <summary>
    /// Creates a plain TField with the given owner; descendant class references can override it to
    /// create their own field type.
    /// </summary>
    public virtual object CreateField(System.ComponentModel.Component AOwner)
    {
      object result_ = new TField(AOwner);

      return result_;
    }


    /// <summary>
    /// False here, which makes CheckTypeSize reject nonzero sizes and makes GetFieldNo apply nested
    /// offsets.
    /// </summary>
    public virtual bool IsBlob()
    {
      bool result_ = false;

      return result_;
    }


    protected internal virtual void UpdateRegistry(bool Register, [In] string ClassID, [In] string ProgID)
    {
      TComponentHelper.UpdateRegistry(this, Register, ClassID, ProgID);
    }
	}


    /// <summary>
    /// Runs the Units.Db type's static constructor before TField is first used, so that type's
    /// static state, read by PropertyChanged and the error helpers, is set up first.
    /// </summary>
    static TField()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.Db).TypeHandle);

    }
  }
}
