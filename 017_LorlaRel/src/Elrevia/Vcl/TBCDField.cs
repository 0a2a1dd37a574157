/*
 * Stores a fixed-point Currency value as a database field and converts it to and from BCD, float,
 * integer, string and variant. Each getter goes through GetValue and each setter ends in
 * SetAsCurrency, so the managed/unmanaged storage choice and the range check live in those two
 * methods only. GetValue reads an 8-byte OA currency from an unmanaged buffer, or an object in
 * managed mode. SetAsCurrency writes the same form back. Precision, MinValue, MaxValue and the
 * currency flag change formatting and validation, and the nested factory creates instances and
 * checks field sizes.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public partial class TBCDField : TNumericField
  {
    /// <summary>
    /// Set through the currency property; chooses currency versus general formatting in GetText.
    /// </summary>
    internal bool isCurrency;
    /// <summary>
    /// Cached result of UpdateHasRange, so SetAsCurrency can skip the bounds comparison when no
    /// range is set.
    /// </summary>
    internal bool hasRange;
    internal Elrevia.Delphi.Currency minValue,maxValue;
    /// <summary>
    /// Held between 0 and 32 by ApplyPrecision, and 0 means no precision was given.
    /// </summary>
    internal int precisionDigits;

    static TBCDField()
    {
      // Forces the Db unit's class constructor to run before any TBCDField static state is used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    internal void SetCurrencyFlag(bool b)
    {
      // PropertyChanged(false) is raised only on a real change, so setting the same flag twice
      // notifies once.
      if (isCurrency != b)
      {
        isCurrency = b;
        PropertyChanged(false);
      }
    }

    internal void ApplyMaxValue(Elrevia.Delphi.Currency b)
    {
      maxValue = (Elrevia.Delphi.Currency)(b);
      // The range flag is recomputed after each bound is set, so the bounds can be assigned in
      // either order.
      UpdateHasRange();
    }

    internal void ApplyMinValue(Elrevia.Delphi.Currency b)
    {
      minValue = (Elrevia.Delphi.Currency)(b);
      UpdateHasRange();
    }

    internal void ApplyPrecision(int b)
    {
      // Precision may only change while an attached dataset is inactive, and CheckInactive is
      // called before any clamping or assignment.
      if (DataSet != null)
      {
        DataSet.CheckInactive();
      }
      // Out-of-range input is clamped, not rejected, so 40 becomes 32 and -3 becomes 0.
      if (b < 0)
      {
        b = 0;
      }
      if (b > 32)
      {
        b = 32;
      }
      if (precisionDigits != b)
      {
        precisionDigits = b;
        PropertyChanged(false);
      }
    }

    internal void UpdateHasRange()
    {
      // Range checking is on when either bound is nonzero. With MinValue 0 and MaxValue 100 it is
      // on and allows 0 through 100, and with both bounds 0 it is off.
      hasRange = (minValue != (Elrevia.Delphi.Currency)(0)) || (maxValue != (Elrevia.Delphi.Currency)(0));
    }

    //System.Void Elrevia.Vcl.TBCDField.CopyData(System.IntPtr Source, System.IntPtr Dest)
    protected internal override void CopyData(IntPtr Source, IntPtr Dest)
    {
      // Copies exactly one Int64 (8 bytes), the same width GetValue and SetAsCurrency use for the
      // OA currency buffer.
      Marshal.WriteInt64(Dest,Marshal.ReadInt64(Source));
    }

    //Elrevia.Vcl.TBcd Elrevia.Vcl.TBCDField.GetAsBCD()
    protected internal override Elrevia.Vcl.TBcd GetAsBCD()
    {
      TBcd result=default(TBcd);result.__Initialize__();Elrevia.Delphi.Currency V=new Currency();


      // A missing value gives TBcd.Empty() rather than a BCD of zero. Both branches call
      // CloneDigits before returning.
      if (!(GetValue(ref V)))
      {
        result = Elrevia.Vcl.TBcd.Empty();
        result.CloneDigits();
      }
      else
      {
        result=(Elrevia.Vcl.TBcd)V;
       result.CloneDigits();

      }
      return result;
    }

    //Elrevia.Delphi.Currency Elrevia.Vcl.TBCDField.GetAsCurrency()
    protected internal override Elrevia.Delphi.Currency GetAsCurrency()
    {
      Elrevia.Delphi.Currency result=new Currency();

      // Null data reads as 0 here. Use GetValue or GetAsVariant to tell null apart from zero.
      if(!(GetValue(ref result)))
      {
        result=(Elrevia.Delphi.Currency)(0);
      }
      return result;
    }

    //System.Double Elrevia.Vcl.TBCDField.GetAsFloat()
    protected internal override double GetAsFloat()
    {
      double result=(double)(GetAsCurrency());
      return result;
    }

    //System.Int32 Elrevia.Vcl.TBCDField.GetAsInteger()
    protected internal override int GetAsInteger()
    {
      // Goes through GetAsCurrency, so a null field gives 0, and the fraction is removed by
      // Currency.op_Round rather than cut off.
      int result=(int)Elrevia.Delphi.Currency.op_Round(GetAsCurrency());
      return result;
    }

    //System.String Elrevia.Vcl.TBCDField.GetAsString()
    protected internal override string GetAsString()
    {
      string result;

      Elrevia.Delphi.Currency value=new Currency();
      if(!(GetValue(ref value)))
      {
        result="";
      }
      else
      {
        // Always ffGeneral with 0 digits, whatever the currency flag and format properties say.
        // Those only affect GetText.
        result=Elrevia.Vcl.Units.SysUtils.CurrToStrF(value,Elrevia.Vcl.TFloatFormat.ffGeneral,0);
      }
      return result;
    }

    //System.Object Elrevia.Vcl.TBCDField.GetAsVariant()
    [return: Variant]
    protected internal override object GetAsVariant()
    {
      object result;

      Elrevia.Delphi.Currency value=new Currency();
      if(!(GetValue(ref value)))
      {
        // A missing value becomes a Null variant instead of a zero currency.
        result=Elrevia.Vcl.Units.Variants.Null();
      }
      else
      {
       result= VariantHelper.op_Implicit(value);
      }
      return result;
    }

    //System.Int32 Elrevia.Vcl.TBCDField.GetDataSize()
    protected internal override int GetDataSize()
    {
      int result=34;
      return result;
    }

    //System.Int32 Elrevia.Vcl.TBCDField.GetDefaultWidth()
    protected internal override int GetDefaultWidth()
    {
      int result;


      if(precisionDigits>0)
      {
        // The width is one more than Precision, so precision 10 gives 11. With precision 0 the
        // inherited default is used.
        result=precisionDigits+1;
      }
      else
      {
        result=base.GetDefaultWidth();
      }
      return result;
    }

    //System.Void Elrevia.Vcl.TBCDField.GetText(System.String Text, System.Boolean DisplayText)
    protected internal override void GetText(ref string Text, bool DisplayText)
    {
      try
       {
         Elrevia.Delphi.Currency V=new Currency();
         if(!(GetValue(ref V)))
         {
          Text="";
         }
         else
         {
           String format;

           // When displaying, or when EditFormat gives 0 from bdb against "", DisplayFormat is
           // used. Otherwise EditFormat is used for editing text.
           if (DisplayText || (Elrevia.Delphi.Units.System.bdb(EditFormat, "") == 0))
           {
             format = DisplayFormat;
           }
            else
           {
            format=EditFormat;
            }

           if(Elrevia.Delphi.Units.System.bdb(format,"")==0)
           {
            Elrevia.Vcl.TFloatFormat floatFormat;
            int digits;

            // With no format string, currency fields use ffCurrency for display and ffFixed for
            // editing, both with CurrencyDecimals digits. Other fields use ffGeneral with 0
            // digits.
            if(isCurrency)
            {
              if (DisplayText)
              {
                        floatFormat = Elrevia.Vcl.TFloatFormat.ffCurrency;
              }
              else
              {
                        floatFormat = Elrevia.Vcl.TFloatFormat.ffFixed;
              }
              digits=Elrevia.Vcl.Units.SysUtils.CurrencyDecimals;
            }
            else
            {
              floatFormat = Elrevia.Vcl.TFloatFormat.ffGeneral;
              digits = 0;
            }
            Text=Elrevia.Vcl.Units.SysUtils.CurrToStrF(V,floatFormat,digits);
          }
          else
          {
            // A non-empty format string overrides the currency flag entirely.
            Text=Elrevia.Vcl.Units.SysUtils.FormatCurr(format, V);
          }
         }

       }
           catch (System.Exception CurException)
           {
           // Any formatting exception is caught, and Text becomes the DBConsts resource string
           // fetched through bah. System.baf holds the exception only during that lookup and is
           // set back to null afterwards.
           Elrevia.Delphi.Units.System.baf=CurException;
         Text=Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA"));
           Elrevia.Delphi.Units.System.baf=null;
            }
     }

    //System.Boolean Elrevia.Vcl.TBCDField.GetValue(ref Elrevia.Delphi.Currency Value)
    protected internal bool GetValue(ref Elrevia.Delphi.Currency Value)
    {
      bool result;

    // Returns false when GetData finds no data, and in that case Value keeps whatever the caller
    // passed in.
    if (IsManaged)
      {
      object data;

      result = GetData(out data, true);
      if (result) {Value = VariantHelper.op_Implicit(data);}
      }
      else
      {
      IntPtr Va;
      // An 8-byte unmanaged buffer holds the raw OA currency. The finally block frees it even when
      // GetData throws.
      Va = Marshal.AllocHGlobal(8);
      try
      {result = GetData(Va, false);
        if (result) {Value = Elrevia.Delphi.Currency.FromOACurrency(Marshal.ReadInt64(Va));}
      }
        finally
        {
        Marshal.FreeHGlobal(Va);
      }
      }
      return result;
    }

    //System.Void Elrevia.Vcl.TBCDField.SetAsBCD(Elrevia.Vcl.TBcd Value)
    protected internal override void SetAsBCD([In] Elrevia.Vcl.TBcd Value)
    {
           SetAsCurrency((Elrevia.Delphi.Currency)(Value));
    }

    //System.Void Elrevia.Vcl.TBCDField.SetAsCurrency(Elrevia.Delphi.Currency Value)
    protected internal override void SetAsCurrency(Elrevia.Delphi.Currency Value)
    {
      // The bounds are inclusive, and every setter (float, integer, string, BCD, variant) passes
      // through this check.
      if(hasRange)
      {
        if( (Value<minValue) || (Value>maxValue) )
        {
          RangeError((double)(Value),(double)(minValue),(double)(maxValue));
        }

      }

      // The managed branch stores the boxed Currency. The other branch writes its OA currency
      // Int64 into a temporary 8-byte buffer, freed in finally.
      if(DataSet.IsManaged)
      {
      SetData((object)Value, true);
      }
      else
      {
      IntPtr Va;
      Va=Marshal.AllocHGlobal(8);
      try
      {
        Marshal.WriteInt64(Va,Value.ToOACurrency());
        SetData(Va, false);
      }
      finally
      {
        Marshal.FreeHGlobal(Va);
      }


      }
    }

    //System.Void Elrevia.Vcl.TBCDField.SetAsFloat(System.Double Value)
    protected internal override void SetAsFloat(double Value)
    {
      SetAsCurrency((Elrevia.Delphi.Currency)(Value));
    }

    //System.Void Elrevia.Vcl.TBCDField.SetAsInteger(System.Int32 Value)
    protected internal override void SetAsInteger(int Value)
    {
     SetAsCurrency((Elrevia.Delphi.Currency)(Value));
    }

    //System.Void Elrevia.Vcl.TBCDField.SetAsString(System.String Value)
    protected internal override void SetAsString([In] string Value)
    {
      // When bdb of Value against "" returns 0, the field is cleared instead of parsed.
      if(Elrevia.Delphi.Units.System.bdb(Value,"")==0)
      {
        Clear();
      }
      else
      {
        Elrevia.Delphi.Currency V=new Currency();

        // Text that TryStrToCurr cannot parse goes to DatabaseErrorFmt with the text and
        // DisplayName as arguments.
        if (!(Elrevia.Vcl.Units.SysUtils.TryStrToCurr(Value,out V)))
        {


          Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAEYAbABvAGEAdABWAGEAbAB1AGUA")), new object[]{Value, DisplayName}, null);
        }


        // Parsed text still goes through SetAsCurrency, so MinValue and MaxValue apply to string
        // input as well.
        SetAsCurrency((Elrevia.Delphi.Currency)(V));
      }

    }

    //System.Void Elrevia.Vcl.TBCDField.SetVarValue(System.Object Value)
    protected internal override void SetVarValue([In] [Variant] object Value)
    {
        SetAsCurrency(VariantHelper.op_Implicit(Value));
    }

    //System.Boolean Elrevia.Vcl.TBCDField.IsValidChar(System.Char InputChar)
    public override bool IsValidChar(Char InputChar)
    {
      bool b=base.IsValidChar(InputChar);

      if(!b)
      {
        // Besides the characters the base class accepts, the locale's DecimalSeparator is allowed,
        // so fractional amounts can be typed.
        b=Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bdz(InputChar),Elrevia.Vcl.Units.SysUtils.DecimalSeparator)==0;
      }
      return b;
    }

    //Elrevia.Delphi.Currency Elrevia.Vcl.TBCDField.Value
    [Browsable(false)]
    public Elrevia.Delphi.Currency Value
    {
      get {
      // Reads null as 0 through GetAsCurrency.
      Elrevia.Delphi.Currency result;result=GetAsCurrency();
      return result;
      }


      set{SetAsCurrency(value);}
    }

    //System.Boolean Elrevia.Vcl.TBCDField.currency
    [DefaultValue((short)0)]
    [Browsable(true)]
    public bool currency
    {
      get {
      bool result;result=isCurrency;
      return result;
      }


      set{SetCurrencyFlag(value);}
    }

    //Elrevia.Delphi.Currency Elrevia.Vcl.TBCDField.MaxValue
    [Browsable(true)]
    public Elrevia.Delphi.Currency MaxValue
    {
      get {
      Elrevia.Delphi.Currency result;result=maxValue;
      return result;
      }


      // The setter goes through ApplyMaxValue so hasRange stays in step with the bounds.
      set{ApplyMaxValue(value);}
    }

    //Elrevia.Delphi.Currency Elrevia.Vcl.TBCDField.MinValue
    [Browsable(true)]
    public Elrevia.Delphi.Currency MinValue
    {
      get {
      Elrevia.Delphi.Currency result;result=minValue;
      return result;
      }


      set{ApplyMinValue(value);}
    }

    //System.Int32 Elrevia.Vcl.TBCDField.Precision
    [DefaultValue(0)]
    [Browsable(true)]
    public int Precision
    {
      get {
      int result;result=precisionDigits;
      return result;
      }


      // The setter goes through ApplyPrecision, so it is clamped to 0..32 and requires an inactive
      // dataset.
      set{ApplyPrecision(value);}
    }

    //System.Int32 Elrevia.Vcl.TBCDField.Size
    [DefaultValue(4)]
    [Browsable(true)]
    public new int Size
    {
      get {
      int result;result=base.Size;
      return result;

      }


      set{base.Size = value;}
    }


    /// <summary>
    /// Registers TBCDField for creation. Its static Instance is built once, recording the field's
    /// type handle and bzb as the parent.
    /// </summary>
    [ComVisible(false),CLSCompliant(false)]public class BcdFieldFactory:Elrevia.Vcl.TNumericField.os
    {static public Elrevia.Vcl.TBCDField.BcdFieldFactory Instance=new Elrevia.Vcl.TBCDField.BcdFieldFactory();public BcdFieldFactory()
    {
      this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TBCDField).TypeHandle;
      this.FClassParent = Elrevia.Vcl.TNumericField.os.bzb;
    }

    /// <summary>
    /// Running TBCDField's class constructor here also starts the Db unit initialisation chained
    /// from it.
    /// </summary>
    static BcdFieldFactory() {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TBCDField).TypeHandle);}


    protected internal override void CheckTypeSize(int Value)
    {
      // Declared sizes above 32 are refused with a DatabaseError.
      if(Value>32)
      {
        Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),TextHelpers.DecodeBase64Unicode("")), null);
      }
    }

    public override object akz(Component AOwner)
    {
      // Creates a new TBCDField owned by AOwner.
      object result=new Elrevia.Vcl.TBCDField(AOwner);
      return result;
    }

    }
  }
}
