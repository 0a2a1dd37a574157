// Stand-in for the Delphi DB VCL: the Db unit's TIntegerField, TStringField and TDateTimeField
// (Elrevia.Vcl), written from their subclasses in the kernel (TSmallintField, TWordField,
// TWideStringField, TGuidField, TDateField) and TFieldDef. Values go through TField.GetData/SetData:
// a managed dataset hands over the value itself, any other a buffer (a 4-byte integer, ANSI text
// ending in a zero, an 8-byte TDateTime).
using System;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  /// <summary>
  /// Integer, string and date-time fields that pass their values through GetData and SetData: a
  /// managed data set gets the value as an object, and any other gets a fixed-size unmanaged buffer
  /// that is allocated and freed on every call.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TIntegerField : TNumericField
  {
    /// <summary>The limits of the data type, used when MinValue and MaxValue are both zero.</summary>
    internal int FMinRange;
    internal int FMaxRange;
    internal int FMinValue;
    internal int FMaxValue;

    public TIntegerField(System.ComponentModel.Component AOwner) : base(AOwner)
    {
      SetDataType(TFieldType.ftInteger);
      FMinRange = int.MinValue;
      FMaxRange = int.MaxValue;
    }

    static TIntegerField()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public int MinValue { get { return FMinValue; } set { FMinValue = value; PropertyChanged(false); } }
    public int MaxValue { get { return FMaxValue; } set { FMaxValue = value; PropertyChanged(false); } }

    /// <summary>Raises the range error when Value lies outside Min..Max.</summary>
    protected internal void InternalSetMinMaxValue(int Value, int Min, int Max)
    {
      if (Value < Min || Value > Max) RangeError(Value, Min, Max);
    }

    protected internal override int GetDataSize() { return 4; }

    protected internal virtual bool GetValue(ref int Value)
    {
      if (IsManaged)
      {
        object Data;
        bool Found = GetData(out Data, true);
        if (Found) Value = Convert.ToInt32(Data);
        return Found;
      }
      IntPtr Buffer = Marshal.AllocHGlobal(4);
      try
      {
        bool Found = GetData(Buffer, true);
        if (Found) Value = Marshal.ReadInt32(Buffer);
        return Found;
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override int GetAsInteger()
    {
      int Value = 0;
      return GetValue(ref Value) ? Value : 0;
    }

    protected internal override double GetAsFloat() { return GetAsInteger(); }

    protected internal override string GetAsString()
    {
      int Value = 0;
      return GetValue(ref Value) ? Value.ToString(CultureInfo.InvariantCulture) : string.Empty;
    }

    [return: Variant]
    protected internal override object GetAsVariant()
    {
      int Value = 0;
      return GetValue(ref Value) ? (object)Value : Variants.Null();
    }

    protected internal override void GetText(ref string Text, bool DisplayText)
    {
      int Value = 0;
      if (!GetValue(ref Value)) { Text = string.Empty; return; }
      string Format = DisplayText || string.IsNullOrEmpty(EditFormat) ? DisplayFormat : EditFormat;
      Text = string.IsNullOrEmpty(Format) ? Value.ToString(CultureInfo.InvariantCulture)
        : SysUtils.FormatFloat(Format, Value);
    }

    protected internal override void SetAsInteger(int Value)
    {
      if (FMinValue != 0 || FMaxValue != 0) InternalSetMinMaxValue(Value, FMinValue, FMaxValue);
      else InternalSetMinMaxValue(Value, FMinRange, FMaxRange);
      if (DataSet.IsManaged)
      {
        SetData((object)Value, true);
        return;
      }
      IntPtr Buffer = Marshal.AllocHGlobal(4);
      try
      {
        Marshal.WriteInt32(Buffer, Value);
        SetData(Buffer, true);
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override void SetAsFloat(double Value)
    {
      SetAsInteger((int)System.Math.Round(Value));
    }

    protected internal override void SetAsString([In] string Value)
    {
      if (string.IsNullOrEmpty(Value)) { Clear(); return; }
      int I;
      if (!SysUtils.TryStrToInt(Value, out I))
        Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.LoadResString(typeof(DBConsts), "SInvalidIntegerValue"), new object[] { Value, DisplayName }, null);
      SetAsInteger(I);
    }

    protected internal override void SetVarValue([In] [Variant] object Value)
    {
      SetAsInteger(Convert.ToInt32(Value, CultureInfo.InvariantCulture));
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class IntegerFieldClassRef : TNumericField.os
    {
      public static TIntegerField.IntegerFieldClassRef bxv;
      public IntegerFieldClassRef()
      {
        FInstanceTypeHandle = typeof(TIntegerField).TypeHandle;
        FClassParent = TNumericField.os.bzb;
      }
      static IntegerFieldClassRef() { bxv = new TIntegerField.IntegerFieldClassRef(); }

      public override object akz(System.ComponentModel.Component AOwner) { return CreateInstance(AOwner); }
      public override object CreateInstance(System.ComponentModel.Component AOwner) { return Create(AOwner); }
      public virtual object Create(System.ComponentModel.Component AOwner) { return new TIntegerField(AOwner); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TStringField : TField
  {
    internal bool FFixedChar;
    internal bool FTransliterate;

    public TStringField(System.ComponentModel.Component AOwner) : base(AOwner)
    {
      SetDataType(TFieldType.ftString);
      FTransliterate = true;
      Size = 20;
    }

    static TStringField()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    /// <summary>A fixed-length (CHAR) column: the value keeps its trailing blanks.</summary>
    public bool FixedChar
    {
      get { return FFixedChar; }
      set { FFixedChar = value; SetDataType(value ? TFieldType.ftFixedChar : TFieldType.ftString); }
    }

    /// <summary>
    /// In this stub Transliterate is only stored: GetValue and SetAsString never translate the
    /// text. In the VCL, a true Transliterate passes the buffer through the data set's Translate.
    /// </summary>
    public bool Transliterate { get { return FTransliterate; } set { FTransliterate = value; } }

    protected internal override int GetDataSize() { return Size + 1; }

    protected internal virtual bool GetValue(ref string Value)
    {
      if (IsManaged)
      {
        object Data;
        bool Found = GetData(out Data, true);
        if (Found) Value = Convert.ToString(Data, CultureInfo.InvariantCulture);
        return Found;
      }
      IntPtr Buffer = Marshal.AllocHGlobal(Size + 1);
      try
      {
        bool Found = GetData(Buffer, true);
        if (Found)
        {
          byte[] Bytes = new byte[Size + 1];
          Marshal.Copy(Buffer, Bytes, 0, Bytes.Length);
          int Len = Array.IndexOf(Bytes, (byte)0);
          Value = Elrevia.Delphi.Units.System.AnsiEncoding.GetString(Bytes, 0, Len < 0 ? Size : Len);
          if (!FFixedChar) Value = Value.TrimEnd(' ');
        }
        return Found;
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override string GetAsString()
    {
      string Value = string.Empty;
      return GetValue(ref Value) ? Value : string.Empty;
    }

    protected internal override int GetAsInteger() { return SysUtils.StrToInt(GetAsString()); }

    protected internal override double GetAsFloat() { return double.Parse(GetAsString(), CultureInfo.CurrentCulture); }

    protected internal override bool GetAsBoolean()
    {
      string S = GetAsString();
      return S.Length > 0 && "TtYy".IndexOf(S[0]) >= 0;
    }

    protected internal override Elrevia.Delphi.TDateTime GetAsDateTime() { return SysUtils.StrToDateTime(GetAsString()); }

    [return: Variant]
    protected internal override object GetAsVariant()
    {
      string Value = string.Empty;
      return GetValue(ref Value) ? (object)Value : Variants.Null();
    }

    protected internal override void SetAsString([In] string Value)
    {
      if (Value == null) Value = string.Empty;
      if (Value.Length > Size) Value = Value.Substring(0, Size);
      if (DataSet.IsManaged)
      {
        SetData((object)Value, true);
        return;
      }
      byte[] Bytes = new byte[Size + 1];
      byte[] Text = Elrevia.Delphi.Units.System.AnsiEncoding.GetBytes(Value);
      Array.Copy(Text, Bytes, System.Math.Min(Text.Length, Size));
      IntPtr Buffer = Marshal.AllocHGlobal(Bytes.Length);
      try
      {
        Marshal.Copy(Bytes, 0, Buffer, Bytes.Length);
        SetData(Buffer, true);
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override void SetAsInteger(int Value) { SetAsString(Value.ToString(CultureInfo.InvariantCulture)); }
    protected internal override void SetAsFloat(double Value) { SetAsString(Value.ToString(CultureInfo.CurrentCulture)); }
    protected internal override void SetAsBoolean(bool Value) { SetAsString(Value ? "True" : "False"); }
    protected internal override void SetAsDateTime(Elrevia.Delphi.TDateTime Value) { SetAsString(Value.ToString()); }

    protected internal override void SetVarValue([In] [Variant] object Value)
    {
      SetAsString(Convert.ToString(Value, CultureInfo.CurrentCulture));
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class qo : TField.mn
    {
      public static TStringField.qo ccl;
      public qo()
      {
        FInstanceTypeHandle = typeof(TStringField).TypeHandle;
        FClassParent = TField.mn.FieldClass;
      }
      static qo() { ccl = new TStringField.qo(); }

      public override object akz(System.ComponentModel.Component AOwner) { return new TStringField(AOwner); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TDateTimeField : TField
  {
    internal string FDisplayFormat = string.Empty;

    public TDateTimeField(System.ComponentModel.Component AOwner) : base(AOwner)
    {
      SetDataType(TFieldType.ftDateTime);
    }

    static TDateTimeField()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public string DisplayFormat
    {
      get { return FDisplayFormat; }
      set { FDisplayFormat = value ?? string.Empty; PropertyChanged(false); }
    }

    protected internal override int GetDataSize() { return 8; }

    /// <summary>The value as a TDateTime: the buffer is read in the plain (not native) format.</summary>
    protected internal virtual bool GetValue(ref Elrevia.Delphi.TDateTime Value)
    {
      if (IsManaged)
      {
        object Data;
        bool Found = GetData(out Data, false);
        if (Found) Value = Data is DateTime ? (Elrevia.Delphi.TDateTime)(DateTime)Data : new Elrevia.Delphi.TDateTime(Convert.ToDouble(Data));
        return Found;
      }
      IntPtr Buffer = Marshal.AllocHGlobal(8);
      try
      {
        bool Found = GetData(Buffer, false);
        if (Found) Value = new Elrevia.Delphi.TDateTime(BitConverter.Int64BitsToDouble(Marshal.ReadInt64(Buffer)));
        return Found;
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override Elrevia.Delphi.TDateTime GetAsDateTime()
    {
      Elrevia.Delphi.TDateTime Value = new Elrevia.Delphi.TDateTime(0);
      return GetValue(ref Value) ? Value : new Elrevia.Delphi.TDateTime(0);
    }

    protected internal override double GetAsFloat() { return GetAsDateTime().Value; }

    protected internal override string GetAsString()
    {
      string Text = string.Empty;
      GetText(ref Text, false);
      return Text;
    }

    [return: Variant]
    protected internal override object GetAsVariant()
    {
      Elrevia.Delphi.TDateTime Value = new Elrevia.Delphi.TDateTime(0);
      return GetValue(ref Value) ? (object)(DateTime)Value : Variants.Null();
    }

    protected internal override void GetText(ref string Text, bool DisplayText)
    {
      Elrevia.Delphi.TDateTime Value = new Elrevia.Delphi.TDateTime(0);
      if (!GetValue(ref Value)) { Text = string.Empty; return; }
      DateTime D = Value;
      string Format = DisplayText && FDisplayFormat.Length > 0 ? FDisplayFormat : null;
      // With no display format, an ftDateTime value always shows its time part here through "G".
      // In the VCL, the default format leaves the time out when the time part is zero.
      if (Format != null) Text = D.ToString(Format, CultureInfo.CurrentCulture);
      else if (DataType == TFieldType.ftDate) Text = D.ToString("d", CultureInfo.CurrentCulture);
      else if (DataType == TFieldType.ftTime) Text = D.ToString("T", CultureInfo.CurrentCulture);
      else Text = D.ToString("G", CultureInfo.CurrentCulture);
    }

    protected internal override void SetAsDateTime(Elrevia.Delphi.TDateTime Value)
    {
      if (DataSet.IsManaged)
      {
        SetData((object)(DateTime)Value, false);
        return;
      }
      IntPtr Buffer = Marshal.AllocHGlobal(8);
      try
      {
        Marshal.WriteInt64(Buffer, BitConverter.DoubleToInt64Bits(Value.Value));
        SetData(Buffer, false);
      }
      finally { Marshal.FreeHGlobal(Buffer); }
    }

    protected internal override void SetAsFloat(double Value) { SetAsDateTime(new Elrevia.Delphi.TDateTime(Value)); }

    protected internal override void SetAsString([In] string Value)
    {
      // Here every non-empty text goes through StrToDateTime. The VCL parses with StrToDate for
      // ftDate and with StrToTime for ftTime.
      if (string.IsNullOrEmpty(Value)) Clear();
      else SetAsDateTime(SysUtils.StrToDateTime(Value));
    }

    protected internal override void SetVarValue([In] [Variant] object Value)
    {
      if (Value is DateTime) SetAsDateTime((DateTime)Value);
      else if (Value is string) SetAsString((string)Value);
      else SetAsFloat(Convert.ToDouble(Value, CultureInfo.InvariantCulture));
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class md : TField.mn
    {
      public static TDateTimeField.md bvh;
      public md()
      {
        FInstanceTypeHandle = typeof(TDateTimeField).TypeHandle;
        FClassParent = TField.mn.FieldClass;
      }
      static md() { bvh = new TDateTimeField.md(); }

      public override object CreateInstance(System.ComponentModel.Component AOwner) { return new TDateTimeField(AOwner); }
    }
  }
}
