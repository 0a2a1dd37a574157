// Stand-in for the Delphi DB VCL: TParam and the members of TParams that the first commit's half
// does not hold (Elrevia.Vcl), written from the kernel's callers (TParams in ADODB_NET.cs,
// TParameter, DBCommon, TCustomADODataSet). A parameter holds a typed value: its DataType follows
// the first value given when none was set, and raw buffers are read in the DB layer's formats.
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TParam : TCollectionItem
  {
    internal string FName = string.Empty;
    internal TFieldType FDataType;
    internal TParamType FParamType;
    internal object FData;
    internal int FSize;
    internal int FPrecision;
    internal int FNumericScale;
    /// <summary>True once a value is given (Bound).</summary>
    internal bool BoundVal;
    /// <summary>The parameter that this one stands for; TParams.Update clears it on every change.</summary>
    internal TParam Owner;

    public TParam(TCollection Collection) : base(Collection) { }

    public TParam(TParams AParams, TParamType AParamType) : base(AParams) { FParamType = AParamType; }

    static TParam()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public string Name { get { return FName; } set { FName = value; Changed(false); } }
    public TParamType ParamType { get { return FParamType; } set { FParamType = value; } }
    public TFieldType DataType { get { return FDataType; } set { FDataType = value; } }
    public int Size { get { return FSize; } set { FSize = value; } }
    public int Precision { get { return FPrecision; } set { FPrecision = value; } }
    public int NumericScale { get { return FNumericScale; } set { FNumericScale = value; } }
    public bool Bound { get { return BoundVal; } set { BoundVal = value; } }
    public bool IsNull { get { return FData == null || FData is DBNull; } }

    protected internal override string GetDisplayName()
    {
      return FName.Length > 0 ? FName : base.GetDisplayName();
    }

    /// <summary>Setting a value binds the parameter; an unknown DataType takes the value's type.</summary>
    [Variant]
    public object Value
    {
      get { return FData; }
      set
      {
        if (FDataType == TFieldType.ftUnknown && value != null && !(value is DBNull))
          FDataType = value is byte[] ? TFieldType.ftBlob
            : Elrevia.Vcl.Units.Db.VarTypeToDataType(Elrevia.Vcl.Units.Variants.VarType(value) & 0x0FFF);
        FData = value;
        BoundVal = true;
      }
    }

    public void Clear() { FData = null; }

    internal TParam GetParamReference()
    {
      if (Owner == null) Owner = this;
      return Owner;
    }

    /// <summary>The value from a buffer in the DB layer's record format for DataType.</summary>
    public void SetData(byte[] Buffer)
    {
      switch (FDataType)
      {
        case TFieldType.ftString:
        case TFieldType.ftFixedChar:
        case TFieldType.ftMemo:
        case TFieldType.ftGuid:
          string S = Elrevia.Delphi.Units.System.AnsiBytesToString(Buffer);
          int End = S.IndexOf('\0');
          Value = End < 0 ? S : S.Substring(0, End);
          break;
        case TFieldType.ftWideString:
          string W = System.Text.Encoding.Unicode.GetString(Buffer);
          int WEnd = W.IndexOf('\0');
          Value = WEnd < 0 ? W : W.Substring(0, WEnd);
          break;
        case TFieldType.ftSmallint: Value = BitConverter.ToInt16(Buffer, 0); break;
        case TFieldType.ftWord: Value = BitConverter.ToUInt16(Buffer, 0); break;
        case TFieldType.ftInteger:
        case TFieldType.ftAutoInc: Value = BitConverter.ToInt32(Buffer, 0); break;
        case TFieldType.ftLargeint: Value = BitConverter.ToInt64(Buffer, 0); break;
        case TFieldType.ftBoolean: Value = BitConverter.ToInt16(Buffer, 0) != 0; break;
        case TFieldType.ftFloat: Value = BitConverter.ToDouble(Buffer, 0); break;
        case TFieldType.ftCurrency: Value = (decimal)BitConverter.ToDouble(Buffer, 0); break;
        case TFieldType.ftDate:
          TTimeStamp D; D.Date = BitConverter.ToInt32(Buffer, 0); D.Time = 0;
          Value = (DateTime)SysUtils.TimeStampToDateTime(D);
          break;
        case TFieldType.ftTime:
          TTimeStamp T; T.Date = 693594; T.Time = BitConverter.ToInt32(Buffer, 0);
          Value = (DateTime)SysUtils.TimeStampToDateTime(T);
          break;
        case TFieldType.ftDateTime:
          Value = (DateTime)SysUtils.TimeStampToDateTime(SysUtils.MSecsToTimeStamp(BitConverter.ToDouble(Buffer, 0)));
          break;
        default:
          Value = (byte[])Buffer.Clone();
          break;
      }
    }

    /// <summary>A blob value: the first Size bytes of Buffer.</summary>
    public void SetBlobData(byte[] Buffer, int Size)
    {
      byte[] Data = new byte[System.Math.Max(0, System.Math.Min(Size, Buffer.Length))];
      Array.Copy(Buffer, Data, Data.Length);
      Value = Data;
    }

    public bool IsEqual(TParam Value)
    {
      return Value != null && FName == Value.FName && FDataType == Value.FDataType && FParamType == Value.FParamType
        && BoundVal == Value.BoundVal && Equals(FData, Value.FData);
    }

    public override void Assign(MarshalByRefObject Source)
    {
      TParam P = Source as TParam;
      // In this stub, a source that is not a TParam goes straight to the base class's Assign.
      // Delphi's TParam.Assign also accepts a TField or a TStrings as its source.
      if (P == null)
      {
        base.Assign(Source);
        return;
      }
      FName = P.FName;
      FDataType = P.FDataType;
      FParamType = P.FParamType;
      FData = P.FData;
      FSize = P.FSize;
      FPrecision = P.FPrecision;
      FNumericScale = P.FNumericScale;
      BoundVal = P.BoundVal;
      Changed(false);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ParamFactory : TCollectionItem.ItemFactory
    {
      public static new TParam.ParamFactory Instance;
      public ParamFactory() { FInstanceTypeHandle = typeof(TParam).TypeHandle; FClassParent = TCollectionItem.ItemFactory.Instance; }
      static ParamFactory() { Instance = new TParam.ParamFactory(); }
    }
  }

  public partial class TParams
  {
    public TParams(MarshalByRefObject Owner) : this() { owner = Owner; }

    public TParams([Elrevia.Delphi.TAliasType(typeof(TCollectionItem.ItemFactory))] TCollectionItem.ItemFactory ItemClass) : base(ItemClass) { }
  }
}
