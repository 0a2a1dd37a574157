/*
 * Models a dataset field whose value is an aggregate held by its owning DataSet: reads and text
 * formatting fetch it each time through DataSet.GetAggregateValue, and GetText renders it
 * according to resultType, display format, the currency flag and precision. The Active,
 * GroupingLevel, IndexName and Expression setters change their field and then call Reset. Reset
 * has the dataset rebuild the aggregate inside a BeginDesign/EndDesign pair when jSUMefPtB is set,
 * and otherwise calls CheckInactive. If Reset throws, the setter restores a value and rethrows.
 * Precision, currency and display format only call PropertyChanged(false). A nested factory builds
 * instances from an owner.
 */
#pragma warning disable 109

using System;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
  [TUnitName("Elrevia.Vcl.Db")]
  public class TAggregateField : TField
  {
    /// <summary>
    /// Backing state for the published properties below; every setter that calls Reset writes one
    /// of these before Reset reads the field.
    /// </summary>
    internal bool activeFlag;
    internal bool currencyFlag;
    internal string displayName;
    internal string displayFormat;
    internal string expression;
    internal int groupingLevel;
    internal string indexName;
    internal object handleValue;
    internal int precision;
    internal TFieldType resultType;
    /// <summary>
    /// Starts the field with an unknown data type and the aggregate kind. Precision starts at 15 to
    /// match the DefaultValue(15) on Precision.
    /// </summary>
    public TAggregateField(Component AOwner): base(AOwner)
    {
      this.SetDataType(TFieldType.ftUnknown);
      this.pih1o6HDP = false;
      this.T7679x7Ml = TFieldKind.fkAggregate;
      precision = 15;
    }
    static TAggregateField()
    {
      // Runs the Db unit's static constructor before this class is used, so that unit's static
      // setup comes first.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }
    /// <summary>
    /// Hidden from the designer; reads and writes go through the virtual GetHandle/SetHandle pair,
    /// which by default just keep the object in handleValue.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public Object Handle
    {
      get
      {
        Object Result = GetHandle();
        return Result;
      }
      set
      {
        SetHandle(value);
      }
    }
    [System.ComponentModel.Browsable(false)]
    public TFieldType ResultType
    {
      get
      {
        TFieldType Result = resultType;
        return Result;
      }
      set
      {
        this.resultType = value;
      }
    }
    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue(false)]
    public bool Active
    {
      get
      {
        bool Result = activeFlag;
        return Result;
      }
      set
      {
        this.SetActive(value);
      }
    }
    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue(false)]
    public bool currency
    {
      get
      {
        bool Result = currencyFlag;
        return Result;
      }
      set
      {
        this.SetCurrency(value);
      }
    }
    [System.ComponentModel.Browsable(true)]
    public string DisplayName
    {
      get
      {
        string Result = displayName;
        return Result;
      }
      set
      {
        displayName = value;
      }
    }
    [System.ComponentModel.Browsable(true)]
    public string DisplayFormat
    {
      get
      {
        string Result = displayFormat;
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set
      {
        SetDisplayFormat(value);
      }
    }
    [System.ComponentModel.Browsable(true)]
    public string Expression
    {
      get
      {
        string Result = expression;
        return Result;
      }
      set
      {
        this.SetExpression(value);
      }
    }
    /// <summary>
    /// Redeclared with new only to attach designer attributes (default fkAggregate); get and set
    /// pass straight through to the base property.
    /// </summary>
    [System.ComponentModel.DefaultValue(TFieldKind.fkAggregate)]
    [System.ComponentModel.Browsable(true)]
    public new TFieldKind FieldKind
    {
      get
      {
        TFieldKind Result = base.FieldKind;
        return Result;
      }
      set
      {
        base.FieldKind = value;
      }
    }
    [System.ComponentModel.DefaultValue(0)]
    [System.ComponentModel.Browsable(true)]
    public int GroupingLevel
    {
      get
      {
        int Result = groupingLevel;
        return Result;
      }
      set
      {
        this.SetGroupingLevel(value);
      }
    }
    [System.ComponentModel.Browsable(true)]
    public string IndexName
    {
      get
      {
        string Result = indexName;
        return Result;
      }
      set
      {
        this.SetIndexName(value);
      }
    }
    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue(15)]
    public int Precision
    {
      get
      {
        int Result = precision;
        return Result;
      }
      set
      {
        this.SetPrecision(value);
      }
    }
    /// <summary>
    /// Redeclared to give Visible a designer default of false; get and set pass through to TField.
    /// </summary>
    [System.ComponentModel.DefaultValue(false)]
    [System.ComponentModel.Browsable(true)]
    public new bool Visible
    {
      get
      {
        bool Result = base.Visible;
        return Result;
      }
      set
      {
        base.Visible = value;
      }
    }
    internal virtual void SetHandle(Object Value)
    {
      handleValue = Value;
    }
    /// <summary>
    /// Does nothing when the flag is unchanged. Otherwise it sets the flag first so Reset sees the
    /// new state. If Reset throws, the flag is left false and the exception is rethrown.
    /// </summary>
    internal void SetActive(bool value)
    {
      if (value != activeFlag)
      {
        activeFlag = value;
        try
        {
          Reset();
        }
        catch (System.Exception __ex)
        {
          // Exceptions that wrap a thrown non-Exception object are unwrapped, and the resulting
          // object is stored in baf before the rethrow.
          object e = __ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (object)((System.Runtime.CompilerServices.RuntimeWrappedException)__ex).WrappedException : (object)__ex;
          Elrevia.Delphi.Units.System.baf = e;
          activeFlag = false;
          throw;
        }
      }
    }
    internal virtual Object GetHandle()
    {
      Object Result = handleValue;
      return Result;
    }
    /// <summary>
    /// Remembers the old level so a failing Reset can put it back. For example, a change from 0 to
    /// 2 that throws in Reset leaves groupingLevel at 0 and rethrows.
    /// </summary>
    internal void SetGroupingLevel(int value)
    {
      if (value != groupingLevel)
      {
        int previous = groupingLevel;
        try
        {
          groupingLevel = value;
          Reset();
        }
        catch (System.Exception __ex)
        {
          object e = __ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (object)((System.Runtime.CompilerServices.RuntimeWrappedException)__ex).WrappedException : (object)__ex;
          Elrevia.Delphi.Units.System.baf = e;
          groupingLevel = previous;
          throw;
        }
      }
    }
    internal void SetIndexName(string value)
    {
      // previous is assigned inside the try, before indexName changes, so the catch always
      // restores the name that was in effect before the call.
      string previous = default(string);
      if (Elrevia.Delphi.Units.System.bdb(value, indexName) != 0)
      {
        try
        {
          previous = indexName;
          indexName = value;
          Reset();
        }
        catch (System.Exception __ex)
        {
          object e = __ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (object)((System.Runtime.CompilerServices.RuntimeWrappedException)__ex).WrappedException : (object)__ex;
          Elrevia.Delphi.Units.System.baf = e;
          indexName = previous;
          throw;
        }
      }
    }
    /// <summary>
    /// Same change-then-Reset-then-restore pattern as SetIndexName, applied to the aggregate
    /// expression.
    /// </summary>
    internal void SetExpression(string value)
    {
      string previous = default(string);
      if (Elrevia.Delphi.Units.System.bdb(value, expression) != 0)
      {
        try
        {
          previous = expression;
          expression = value;
          Reset();
        }
        catch (System.Exception __ex)
        {
          object e = __ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (object)((System.Runtime.CompilerServices.RuntimeWrappedException)__ex).WrappedException : (object)__ex;
          Elrevia.Delphi.Units.System.baf = e;
          expression = previous;
          throw;
        }
      }
    }
    /// <summary>
    /// Clamps the value to the range 2..15 before comparing, so 0 becomes 2 and 20 becomes 15.
    /// PropertyChanged fires only when the clamped value differs from the stored one, and Reset is
    /// never called.
    /// </summary>
    internal void SetPrecision(int value)
    {
      if (value < 2)
      {
        value = 2;
      }
      if (value > 15)
      {
        value = 15;
      }
      if (precision != value)
      {
        precision = value;
        PropertyChanged(false);
      }
    }
    internal void SetCurrency(bool value)
    {
      if (currencyFlag != value)
      {
        currencyFlag = value;
        PropertyChanged(false);
      }
    }
    /// <summary>
    /// The aggregate is not cached here; each read asks the dataset again and converts the variant
    /// to a string.
    /// </summary>
    protected internal override string GetAsString()
    {
      string Result = Elrevia.Vcl.Units.Variants.VarToStr(DataSet.GetAggregateValue(this));
      return Result;
    }
    [return: Variant]
    protected internal override object GetAsVariant()
    {
      object Result = DataSet.GetAggregateValue(this);
      return Result;
    }
    /// <summary>
    /// Text starts empty, so a null aggregate value produces an empty string in every case.
    /// </summary>
    protected internal override void GetText(ref string Text, bool DisplayText)
    {
      string s = default(string);
      Text = "";
      object v = DataSet.GetAggregateValue(this);
      if (!Elrevia.Vcl.Units.Variants.VarIsNull(v))
      {
        switch (resultType)
        {
          case TFieldType.ftFloat:
          case TFieldType.ftCurrency:
          case TFieldType.ftBCD:
          case TFieldType.ftFMTBcd:
            {
              // s holds displayFormat only for display text; for edit text it keeps its default
              // and the numeric branch below applies.
              if (DisplayText)
              {
                s = displayFormat;
              }
              if (Elrevia.Delphi.Units.System.bdb(s, "") == 0)
              {
                TFloatFormat ff;
                int decimals;
                // For currency, display text uses the currency format and edit text uses the fixed
                // format, both with CurrencyDecimals digits. Non-currency values use the general
                // format with 0 decimals. Both paths pass precision as the digit count, so with
                // precision 15 up to 15 significant digits appear.
                if (currencyFlag)
                {
                  if (DisplayText)
                  {
                    ff = TFloatFormat.ffCurrency;
                  }
                  else
                  {
                    ff = TFloatFormat.ffFixed;
                  }
                  decimals = Elrevia.Vcl.Units.SysUtils.CurrencyDecimals;
                }
                else
                {
                  ff = TFloatFormat.ffGeneral;
                  decimals = 0;
                }
                Text = Elrevia.Vcl.Units.SysUtils.FloatToStrF(VariantHelper.op_Implicit(v), ff, precision, decimals);
              }
              else
              {
                Text = Elrevia.Vcl.Units.SysUtils.FormatFloat(s, VariantHelper.op_Implicit(v));
              }
              break;
            }
          case TFieldType.ftDate:
          case TFieldType.ftTime:
          case TFieldType.ftDateTime:
            {
              // A non-empty displayFormat wins only for display text. Otherwise the format comes
              // from DataType, not from resultType.
              if (DisplayText && Elrevia.Delphi.Units.System.bdb(displayFormat, "") != 0)
              {
                s = displayFormat;
              }
              else
              {
                switch (DataType)
                {
                  case TFieldType.ftDate:
                    s = Elrevia.Vcl.Units.SysUtils.ShortDateFormat;
                    break;
                  case TFieldType.ftTime:
                    s = Elrevia.Vcl.Units.SysUtils.LongTimeFormat;
                    break;
                  case TFieldType.ftDateTime:
                    {
                      // A date-time whose time part is zero is shown with the short date format
                      // alone. If the time part is nonzero, s keeps whatever value it had when
                      // passed to DateTimeToString.
                      TDateTime dt = (TDateTime)(v);
                      if (dt.Time() == (TDateTime)0)
                      {
                        s = Elrevia.Vcl.Units.SysUtils.ShortDateFormat;
                      }
                      break;
                    }
                }
              }
              Elrevia.Vcl.Units.SysUtils.DateTimeToString(ref Text, s, VariantHelper.op_Implicit(v));
              break;
            }
          // Any other result type is converted by VarToStr with no formatting.
          default:
            {
              Text = Elrevia.Vcl.Units.Variants.VarToStr(v);
              break;
            }
        }
      }
    }
    /// <summary>
    /// Skipped when there is no DataSet or while the component is loading, so property values
    /// applied during loading do not trigger a rebuild.
    /// </summary>
    protected internal void Reset()
    {
      if (DataSet != null && (TComponentHelper.get_ComponentState(this) & TComponentState.csLoading) == 0)
      {
        if (DataSet.jSUMefPtB != null)
        {
          // BeginDesign and EndDesign bracket ResetAggField. The finally block makes sure
          // EndDesign runs even when ResetAggField throws, and that exception then reaches the
          // calling setter's catch.
          DataSet.Designer.BeginDesign();
          try
          {
            DataSet.ResetAggField(this);
          }
          finally
          {
            DataSet.Designer.EndDesign();
          }
        }
        else
        {
          // Without jSUMefPtB the dataset only checks that it is inactive. That check can throw,
          // which makes the calling setter restore its previous value.
          DataSet.CheckInactive();
        }
      }
    }
    protected internal void SetDisplayFormat([System.Runtime.InteropServices.In] string Value)
    {
      // PropertyChanged(false) fires only when the new format differs from the current one, by the
      // bdb check.
      if (Elrevia.Delphi.Units.System.bdb(displayFormat, Value) != 0)
      {
        displayFormat = Value;
        PropertyChanged(false);
      }
    }
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public new class AggregateFieldFactory : TField.mn
    {
      /// <summary>
      /// The single shared factory, created by the static constructor below.
      /// </summary>
      public new static AggregateFieldFactory Instance;
      public AggregateFieldFactory(): base()
      {
        // Records TAggregateField as the type this factory produces and takes FClassParent from
        // TField.mn.FieldClass.
        FInstanceTypeHandle = typeof(TAggregateField).TypeHandle;
        FClassParent = TField.mn.FieldClass;
      }
      static AggregateFieldFactory()
      {
        Instance = new AggregateFieldFactory();
        // After Instance is created, TAggregateField's own static constructor runs, which in turn
        // runs the Db unit's static constructor.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TAggregateField).TypeHandle);
      }
      /// <summary>
      /// Each call returns a new field attached to the given owner, with the constructor defaults
      /// described above.
      /// </summary>
      public override Object CreateField(Component AOwner)
      {
        return new TAggregateField(AOwner);
      }
    }
  }
}
