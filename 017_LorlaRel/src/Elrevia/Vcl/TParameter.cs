/*
 * Wraps an ADO parameter object so it can live as an item in a VCL-style collection, exposing its
 * name, type, direction, precision, scale, size, attributes and value as properties. Every getter
 * and setter goes through ParameterObject, which creates the ADO object on first access through
 * the owning TParameters collection. Enum-valued properties are translated to and from ADO values
 * through lookup tables in the ADODB unit. Values can be loaded from files or streams, and state
 * can be copied to and from fields, other parameters, string lists and stream-persistable objects.
 */
using Properties = LorlaRel.Sys.Adox.Properties;
using System;
using System.Text;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
#region PROXY
#pragma warning disable 1573,1591
namespace Elrevia.Vcl
{
    ///	<summary>
    ///	<para>
    ///		For internal use.
    ///	</para>
    ///	</summary>
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
    public class TParameter
			: TCollectionItem
    {

		/// <summary>
		/// Forces the ADODB unit's static constructor to run, so that the lookup tables the
		/// property accessors index are initialized before any instance uses them.
		/// </summary>
		static TParameter()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
		}

    public TParameter(TCollection Collection)
			: base(Collection)
    {}

    /// <summary>
    /// Null until ParameterObject is first read, then holds the ADO parameter created for this item
    /// for the rest of its life.
    /// </summary>
    internal _Parameter ParameterCache;// ParameterObject

    	[System.CLSCompliant(false)]
    	[System.Runtime.InteropServices.ComVisible(false)]
    	public class ParameterFactory : Elrevia.Vcl.TCollectionItem.li
		{
			/// <summary>
			/// Single shared factory, created in the static constructor below.
			/// </summary>
			public static TParameter.ParameterFactory Instance;
			public ParameterFactory()
			: base()
			{
				FInstanceTypeHandle = typeof(TParameter).TypeHandle;
				FClassParent = Elrevia.Vcl.TCollectionItem.li.bph;
			}

			static ParameterFactory()
			{
				Instance = new TParameter.ParameterFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TParameter).TypeHandle);
			}

			
			/// <summary>
			/// Builds a new TParameter owned by the given collection and returns it as an object.
			/// </summary>
			public override object akz(Elrevia.Vcl.TCollection Collection)
			{
				object result = new TParameter(Collection);
				return result;
			}

		}
		#region Properties
    	/// <summary>
    	/// Builds the ADO attribute bitmask by walking each attribute from paSigned through paLong
    	/// and adding the unit table's value for every member present in the set. For example, a
    	/// set holding the attributes with ordinals 0 and 2 yields table[0] + table[2]. The ordinal
    	/// &lt; 8 test keeps the shift within the byte that stores the set. An empty set skips the
    	/// loop and writes 0.
    	/// </summary>
    	internal void  SetAttributes([System.Runtime.InteropServices.In] TParameterAttributes AValue)
{
  uint Flags;
  TParameterAttribute Attr;

  Flags = 0;
  if (AValue != ((TParameterAttributes)(0)))
  {
    for (Attr = TParameterAttribute.paSigned;
    ; Attr = ((TParameterAttribute)(((byte)(Attr)) + 1)) )
    {
      if ((((byte)(Attr)) < 8 ? ((byte)(AValue)) & (1 << ((byte)(Attr))) : 0) != 0)
        Flags += Elrevia.Vcl.Units.ADODB.b8Ty6R1q9[((byte)(Attr))];
      if (Attr == TParameterAttribute.paLong)
        break;
    }
  }
  ParameterObject.Attributes = ((int)(Flags));
  Changed(false);
}

    /// <summary>
    /// Reverse of SetAttributes: an attribute is reported when its table value shares any bit with
    /// the ADO flags. A flags value of 0 returns the empty set without looking at the table.
    /// </summary>
    internal TParameterAttributes ReadAttributes()
{
  TParameterAttributes Result;
  TParameterAttribute Attr;
  int Flags;

  Result = (TParameterAttributes) 0;
  Flags = ParameterObject.Attributes;
  if (Flags != 0)
  {
    Attr = TParameterAttribute.paSigned;
    do
    {
      if ((((int)(Elrevia.Vcl.Units.ADODB.b8Ty6R1q9[((byte)(Attr))])) & Flags) != 0 && ((byte)(Attr)) < 8)Result |= (TParameterAttributes)(1 << ((byte)(Attr)));
      Attr = ((TParameterAttribute)(((byte)(Attr)) + 1));
    }
    while (((byte)(Attr)) <= ((byte)(TParameterAttribute.paLong)));
  }
  return Result;
}

    internal void  SetDataType([System.Runtime.InteropServices.In] TFieldType AValue)
{
  // The field type's ordinal indexes the unit table chk to get the ADO data type.
  ParameterObject.Type_ = Elrevia.Vcl.Units.ADODB.chk[((byte)(AValue))];
  Changed(false);
}

    internal TFieldType GetDataType()
{
  TFieldType Result;

  Result = Elrevia.Vcl.Units.ADODB.aDGAtJKa7(ParameterObject.Type_, true);
  return Result;
}

    /// <summary>
    /// Each simple setter writes straight through to the ADO object and then calls Changed(false)
    /// to notify the owning collection.
    /// </summary>
    internal void  SetName([System.Runtime.InteropServices.In] string AValue)
{
  ParameterObject.Name = AValue;
  Changed(false);
}

    internal string GetName()
{
  string Result;

  Result = ParameterObject.Name;
  return Result;
}

    internal void  SetNumericScale([System.Runtime.InteropServices.In] byte AValue)
{
  ParameterObject.NumericScale = AValue;
  Changed(false);
}

    internal byte GetNumericScale()
{
  byte Result;

  Result = ParameterObject.NumericScale;
  return Result;
}

    internal void  SetDirection([System.Runtime.InteropServices.In] TParameterDirection AValue)
{
  ParameterObject.Direction = Elrevia.Vcl.Units.ADODB.fdgCs7Bsc[((byte)(AValue))];
  Changed(false);
}

    /// <summary>
    /// Lazily creates the ADO parameter with an empty name, ftUnknown, pdInput and size 0. This
    /// requires the owning collection to be a TParameters, because Parameters is an 'as' cast and
    /// is null otherwise.
    /// </summary>
    internal _Parameter GetParameterObject()
{
  _Parameter Result;

  if (ParameterCache == null)
    ParameterCache = this.Parameters.Create_Parameter("", TFieldType.ftUnknown, TParameterDirection.pdInput, 0);
  Result = ParameterCache;
  return Result;
}

    internal TParameterDirection GetDirection()
{
  TParameterDirection Result;

  // Maps the ADO direction back through the same fdgCs7Bsc table that SetDirection indexes, then
  // casts the result to the enum.
  Result = (TParameterDirection) (byte)Elrevia.Vcl.Units.ADODB.UCvFAlMGk(Elrevia.Vcl.Units.ADODB.fdgCs7Bsc, ParameterObject.Direction);
  return Result;
}

    internal void  SetPrecision([System.Runtime.InteropServices.In] byte AValue)
{
  ParameterObject.Precision = AValue;
  Changed(false);
}

    internal byte GetPrecision()
{
  byte Result;

  Result = ParameterObject.Precision;
  return Result;
}

    internal Properties GetProperties()
{
  Properties Result;

  Result = ParameterObject.Properties;
  return Result;
}

    internal void  SetSize([System.Runtime.InteropServices.In] int AValue)
{
  ParameterObject.Size = AValue;
  Changed(false);
}

    internal int GetSize()
{
  int Result;

  Result = ParameterObject.Size;
  return Result;
}

    /// <summary>
    /// Unlike the other setters, this one does not call Changed itself. Notification happens only
    /// through the DataType or Size setters when those run.
    /// </summary>
    internal void  SetValue([System.Runtime.InteropServices.In] [Variant] object AValue)
    {
      object NewValue;
      int ValueSize;
      TFieldType FieldType;

      // Clear and Null inputs both become Null, and that path leaves DataType untouched.
      if (Elrevia.Vcl.Units.Variants.VarIsClear(AValue) || Elrevia.Vcl.Units.Variants.VarIsNull(AValue))
        NewValue = Elrevia.Vcl.Units.Variants.Null();
      else
      {
        // When no type is set yet, the type is inferred from the incoming variant's type. A
        // parameter's type is therefore fixed by the first non-null value it receives.
        if (DataType == TFieldType.ftUnknown )
#pragma warning disable 1717
          DataType = Elrevia.Vcl.Units.Db.VarTypeToDataType(Elrevia.Vcl.Units.Variants.VarType(AValue));
#pragma warning restore 1717
        // A blob parameter given a value whose variant type code is 8 is converted through
        // mAtY1y6dX before it is stored.
        if (DataType == TFieldType.ftBlob && Elrevia.Vcl.Units.Variants.VarType(AValue) == 8)
          NewValue = Elrevia.Vcl.Units.ADODB.mAtY1y6dX(AValue);
        else
          NewValue = AValue;
      }

      FieldType = DataType;
      // For unknown, string, byte and memo types, Size only grows. With Size 10, a 4-unit value
      // leaves it at 10, while a 20-unit value raises it to 20. A Size of 0 is always replaced by
      // the value's size.
      if (FieldType == TFieldType.ftUnknown || FieldType == TFieldType.ftString
        || FieldType == TFieldType.ftBytes || FieldType == TFieldType.ftVarBytes
        || FieldType == TFieldType.ftBlob || FieldType == TFieldType.ftMemo
        || FieldType == TFieldType.ftFixedChar || FieldType == TFieldType.ftWideString
        || FieldType == TFieldType.ftFixedWideChar || FieldType == TFieldType.ftWideMemo)
      {
        ValueSize = Elrevia.Vcl.Units.ADODB.S2gq4Yg99(NewValue);
        if (Size == 0 || ValueSize > Size )
          Size = ValueSize;
      }

      // The value is converted through AoePB12VY and then wrapped as an OLE variant before ADO
      // receives it.
      ParameterObject.Value = TOleVarData.FromObject(Elrevia.Vcl.Units.ADODB.AoePB12VY(NewValue));
}

    [return: Variant]
    internal object GetValue()
{
  object Result;

  Result = Elrevia.Vcl.Units.ADODB.Kj07PX9VP(ParameterObject.Value);
  return Result;
}

    internal TParameters GetParameters()
{
  TParameters Result;

  Result = Collection as TParameters;
  return Result;
}

    [System.ComponentModel.Browsable(false)]
    public _Parameter ParameterObject
    {
      // The public properties below are thin forwards to the internal accessors. The DefaultValue
      // attributes tell component-model tooling which values count as defaults.
      get { return GetParameterObject(); }
    }

    [System.ComponentModel.Browsable(false)]
    public TParameters Parameters
    {
      get { return GetParameters(); }
    }

    [System.ComponentModel.Browsable(false)]
    public Properties Properties
    {
      get { return GetProperties(); }
    }

    [System.ComponentModel.Browsable(true)]
    public string Name
    {
      get { return GetName(); }
      [param: System.Runtime.InteropServices.In]
      set { SetName(value); }
    }

    [System.ComponentModel.DefaultValue((short)0)]
    [System.ComponentModel.Browsable(true)]
    public TParameterAttributes Attributes
    {
      get { return ReadAttributes(); }
      [param: System.Runtime.InteropServices.In]
      set { SetAttributes(value); }
    }

    [System.ComponentModel.DefaultValue((short)0)]
    [System.ComponentModel.Browsable(true)]
    public TFieldType DataType
    {
      get { return GetDataType(); }
      [param: System.Runtime.InteropServices.In]
      set { SetDataType(value); }
    }

    [System.ComponentModel.DefaultValue((short)1)]
    [System.ComponentModel.Browsable(true)]
    public TParameterDirection Direction
    {
      get { return GetDirection(); }
      [param: System.Runtime.InteropServices.In]
      set { SetDirection(value); }
    }

    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue((short)0)]
    public byte NumericScale
    {
      get { return GetNumericScale(); }
      [param: System.Runtime.InteropServices.In]
      set { SetNumericScale(value); }
    }

    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue((short)0)]
    public byte Precision
    {
      get { return GetPrecision(); }
      [param: System.Runtime.InteropServices.In]
      set { SetPrecision(value); }
    }

    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue(0)]
    public int Size
    {
      get { return GetSize(); }
      [param: System.Runtime.InteropServices.In]
      set { SetSize(value); }
    }

    [System.ComponentModel.Browsable(true)]
    [Variant]
    public object Value
    {
      [return: Variant]
      get { return GetValue(); }
      [param: System.Runtime.InteropServices.In]
      [param: Variant]
      set { SetValue(value); }
    }

    #endregion Properties
#pragma warning restore 1591
#region AssignTo
/// <summary>
/// A TField receives only the value. A TParam receives name, direction, type, size, precision,
/// scale and value. Any other target falls back to the base implementation.
/// </summary>
protected internal override void AssignTo(System.MarshalByRefObject Dest)
{
  if (Dest is TField)
    (Dest as TField).Value = this.Value;
  else if (Dest is TParam)
    AssignToParam(this, Dest as TParam);
  else
    base.AssignTo(Dest);
}

#endregion AssignTo
#region GetDisplayName
protected internal override string GetDisplayName()
{
  string Result;

  Result = GetName();
  return Result;
}


#endregion GetDisplayName
#region IsEqual
/// <summary>
/// Attributes and Properties are not compared. Values must share the same variant type and, unless
/// they are clear, compare equal. Names count as equal only when System.bdb returns 0.
/// </summary>
protected internal bool IsEqual(TParameter Value)
{
  int Result;

  if (Elrevia.Vcl.Units.Variants.VarType(this.Value) != Elrevia.Vcl.Units.Variants.VarType(Value.Value)
    || !Elrevia.Vcl.Units.Variants.VarIsClear(this.Value) && !VariantHelper.op_Equality(this.Value, Value.Value)
    || Elrevia.Delphi.Units.System.bdb(Name, Value.Name) != 0
    || DataType != Value.DataType
    || Direction != Value.Direction
    || NumericScale != Value.NumericScale
    || Precision != Value.Precision
    || Size != Value.Size)
    Result = 0;
  else
    Result = 1;
  return Result != 0;
}

#endregion IsEqual
#region Assign
/// <summary>
/// Sources are tested in order: TParameter, TField, TParam, TStrings, then anything supporting
/// IStreamPersist. Anything else goes to the base implementation.
/// </summary>
public override void Assign(System.MarshalByRefObject Source)
{
  if (Source is TParameter)
    AssignFromParameter(this, Source as TParameter);
  else if (Source is TField)
    AssignFromField(this, Source as TField);
  else if (Source is TParam)
    AssignFromParam(this, Source as TParam);
  else if (Source is TStrings)
    AssignFromStrings(this, Source as TStrings);
  else
  {
    object Intf;
    // Supports is asked for IStreamPersist, and the interface is used only when that call reports
    // success.
    bool Supported = Elrevia.Vcl.Units.SysUtils.Supports((object)Source, typeof(IStreamPersist).TypeHandle, out Intf);
    IStreamPersist StreamPersist = Intf as IStreamPersist;
    if (Supported)
      AssignFromStreamPersist(this, StreamPersist);
    else
      base.Assign(Source);
  }
}

#endregion Assign
#region AppendChunk
public void AppendChunk( [OleVariant] object Val)
{
  ParameterObject.AppendChunk(Val);
}

#endregion AppendChunk
#region LoadFromFile
public void LoadFromFile( [System.Runtime.InteropServices.In] string FileName, TFieldType DataType)
{
  // The stream is freed in the finally block even if loading throws.
  TStream AStream = new TFileStream(FileName, (ushort)0);
  try
  {
    LoadFromStream(AStream, DataType);
  }
  finally
  {
    AStream.Free();
  }
}

#endregion LoadFromFile
#region LoadFromStream
/// <summary>
/// DataType is set first so that the Value assignments below do not infer a type from the variant.
/// The stream is rewound and read in full, so an IStreamPersist source that has just written to it
/// can be reloaded.
/// </summary>
public  void LoadFromStream(TStream Stream, TFieldType DataType)
{
  byte[] Data = null;
  this.DataType = DataType;
  Stream.Position = 0;
  int iSize = (int)Stream.Size;
  
  switch (DataType)
  {
    // ANSI text types: the raw bytes pass through System.bee into an AnsiString, and the value is
    // stored as a string.
    case TFieldType.ftString:
    case TFieldType.ftFixedChar:
    case TFieldType.ftMemo:
    {
      var Buffer = Data;
      int bl = iSize;
        if (iSize < 0)
          bl = 0;
        byte[] rB0 = new byte[bl];
        byte[] sB0 = rB0;
        if (iSize > 0 && Buffer != null)
        {
          int sl = Buffer.Length;
          int i = sl;
          if (sl > iSize)
            i = iSize;
          if (i > 0)
            System.Array.Copy(Buffer, sB0, i);
        }
      Data = rB0;
      
      Stream.ReadBuffer(Data, iSize);

      Elrevia.Delphi.AnsiString value = new Elrevia.Delphi.AnsiString();
      value.Data = Elrevia.Delphi.Units.System.bee(Data);
      Value = (string)value;
      break;
    }
    // Wide text types: the bytes are decoded as UTF-16 little-endian, so a 6-byte stream gives 3
    // characters.
    case TFieldType.ftWideString:
    case TFieldType.ftFixedWideChar:
    case TFieldType.ftWideMemo:
    {
      var Buffer = Data;
      int bl = iSize;
      if (iSize < 0)
        bl = 0;
      byte[] rB0 = new byte[bl];
      byte[] sB0 = rB0;
      if (iSize > 0 && Buffer != null)
      {
        int sl = Buffer.Length;
        int i = sl;
        if (sl > iSize)
          i = iSize;
        if (i > 0)
          System.Array.Copy(Buffer, sB0, i);
      }
      Data = rB0;

      Stream.ReadBuffer(Data, iSize);
      Value = System.Text.Encoding.Unicode.GetString(Data);
      break;
    }
    // Any other type, including ftGraphic from AssignFromStreamPersist, becomes a byte variant
    // array with bounds 0..iSize-1. A 100-byte stream gives indices 0..99, and an empty stream
    // gives bounds 0..-1.
    default:
    {
      object v;
      v = Elrevia.Vcl.Units.Variants.VarArrayCreate( new int[ 2] { 0, iSize - 1}, 17);// varByte
      IntPtr P;
      // The data pointer P comes from mAtY1y6dX on the array. The paired S2gq4Yg99 call in the
      // finally block always runs, and SafeArrayCheck checks the result of both calls.
      Elrevia.Vcl.Units.WinUtils.SafeArrayCheck(AdoBindings.AdoConnection.mAtY1y6dX((IntPtr)v, out P));
      try
      {
        var Buffer = Data;
        int bl = iSize;
        if (iSize < 0)
          bl = 0;
        byte[] rB0 = new byte[bl];
        byte[] sB0 = rB0;
        if (iSize > 0 && Buffer != null)
        {
          int sl = Buffer.Length;
          int i = sl;
          if (sl > iSize)
            i = iSize;
          if (i > 0)
            System.Array.Copy(Buffer, sB0, i);
        }
        Data = rB0;

        Stream.ReadBuffer(Data, iSize);
        // Copies the bytes that were read into the array's memory through P before the array is
        // assigned as the value.
        System.Runtime.InteropServices.Marshal.Copy( Data, 0, P, Data == null ? 0 : Data.Length);
        Value = v;
      }
      finally
      {
        Elrevia.Vcl.Units.WinUtils.SafeArrayCheck(AdoBindings.AdoConnection.S2gq4Yg99((IntPtr)v));
      }
      break;
    }
  }
}



#endregion LoadFromStream
#region Private methods
private static void AssignToParam( [System.Runtime.InteropServices.In] TParameter Source, TParam Dest)
{
  Dest.Name = Source.Name;
  // Converts direction by ordinal cast, which relies on TParameterDirection and TParamType sharing
  // ordinals. Attributes are not copied.
  Dest.ParamType = (TParamType)Source.Direction;
  Dest.DataType = Source.DataType;
  Dest.Size = Source.Size;
  Dest.Precision = Source.Precision;
  Dest.NumericScale = Source.NumericScale;
  Dest.Value = Source.Value;
}


private static void AssignFromParameter( [System.Runtime.InteropServices.In] TParameter Dest, TParameter Source)
{
  Dest.Attributes = Source.Attributes;
  // An unknown source type does not clear a known destination type. DataType and Size are set
  // before Value, so SetValue neither infers a type nor loses the copied size, though it may still
  // grow Size.
  if (Source.DataType != TFieldType.ftUnknown)
    Dest.DataType = Source.DataType;
  Dest.Direction = Source.Direction;
  Dest.Name = Source.Name;
  Dest.NumericScale = Source.NumericScale;
  Dest.Precision = Source.Precision;
  Dest.Size = Source.Size;
  Dest.Value = Source.Value;
}


private static void AssignFromField( [System.Runtime.InteropServices.In] TParameter Dest, TField Source)
{
  // Type and size come first, so the value is stored under the field's type.
  Dest.DataType = Source.DataType;
  Dest.Size = Source.Size;
  Dest.Value = Source.Value;
}

private static void AssignFromParam( [System.Runtime.InteropServices.In] TParameter Dest, TParam Source)
{
  // ptUnknown has no direction counterpart and is mapped to pdInput. Other values are cast by
  // ordinal.
  if (Source.ParamType == TParamType.ptUnknown )
	  Dest.Direction = TParameterDirection.pdInput;
	else
		Dest.Direction = (TParameterDirection)Source.ParamType;
	Dest.Name = Source.Name;
		// Attributes are cleared because a TParam carries none.
		Dest.Attributes = 0;
  Dest.NumericScale = (byte)Source.NumericScale;
  Dest.Precision = (byte)Source.Precision;
  Dest.Size = Source.Size;
  // Value is assigned before the type check. For a destination whose type is still unknown, a
  // non-null value makes SetValue infer the type, so Source.DataType is applied only when the
  // value was null or clear.
  Dest.Value = Source.Value;
  if (Dest.DataType == TFieldType.ftUnknown)
	Dest.DataType = Source.DataType;
}


private static void AssignFromStreamPersist( [System.Runtime.InteropServices.In] TParameter Dest, [System.Runtime.InteropServices.In] IStreamPersist Source)
{
  TMemoryStream Buffer = new TMemoryStream();
  try
  {
    Source.SaveToStream(Buffer);
    // The stream is loaded as ftGraphic, which takes the byte-array path of LoadFromStream.
    Dest.LoadFromStream(Buffer, TFieldType.ftGraphic);
  }
  finally
  {
    Buffer.Free();
  }
}

private static void AssignFromStrings([System.Runtime.InteropServices.In] TParameter Dest, TStrings Source)
{
  // The text is assigned first, which may infer a type and grow Size. The following line then
  // forces the type to ftString.
  Dest.Value = Source.Text;
  Dest.DataType = TFieldType.ftString;
}
#endregion Private methods
  }
}
#pragma warning restore 1573,1591
#endregion PROXY
