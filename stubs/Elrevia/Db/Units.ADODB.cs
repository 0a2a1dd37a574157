// Stand-in for the Delphi data-access units ADODB and DBConsts (Elrevia.Vcl.Units), outside the kernel's
// runtime, written from their callers in 017_LorlaRel (TCustomADODataSet, TADOCommand, TParameter,
// TADOQuery, TADOBlobStream, FMTBcd): the tables that turn the VCL's enumerations into ADO constants and
// back, and the unit's helpers. The ADO constants are those of the ADO type library.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl.Units
{
  public sealed class ADODB
  {
    /// <summary>Stands for an omitted optional argument of an ADO call.</summary>
    public static object EmptyParam = System.Reflection.Missing.Value;

    // TEventStatus -> adStatus*
    public static readonly uint[] BDXwSQqpL = { 1, 2, 3, 4, 5 };
    // TCursorType -> adOpen* (adOpenUnspecified = -1)
    public static readonly uint[] FNbs9wyYA = { 0xFFFFFFFF, 0, 1, 2, 3 };
    // TADOLockType -> adLock* (adLockUnspecified = -1)
    public static readonly uint[] q8CUUfUFa = { 0xFFFFFFFF, 1, 2, 3, 4 };
    // TCommandType -> adCmd*
    public static readonly uint[] UNvSCv9N5 = { 8, 1, 2, 4, 0x100, 0x200 };
    // TFilterGroup -> adFilter* (fgUnassigned has no ADO value)
    public static readonly uint[] G6PRUxDfM = { 0, 0, 1, 2, 3, 4, 5 };
    // TCursorLocation -> adUse*
    public static readonly uint[] PcflS7gsg = { 2, 3 };
    // TMarshalOption -> adMarshal*
    public static readonly uint[] sfoxsO165 = { 0, 1 };
    // TEventReason -> adRsn*
    public static readonly uint[] m72522HKr = { 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15 };
    // TSeekOption -> adSeek*
    public static readonly uint[] OLrgSoZd5 = { 1, 2, 4, 8, 16, 32 };
    // TParameterAttribute -> adParam* attribute flags
    public static readonly uint[] b8Ty6R1q9 = { 0x10, 0x40, 0x80 };
    // TParameterDirection -> adParam* direction
    public static readonly uint[] fdgCs7Bsc = { 0, 1, 2, 3, 4 };
    // TCursorOption -> adHoldRecords ... adIndex (Recordset.Supports)
    public static readonly uint[] o11dCOGZe = { 0x100, 0x200, 0x1000400, 0x1000800, 0x1008000, 0x2000, 0x4000, 0x10000, 0x20000, 0x40000, 0x80000, 0x400000, 0x800000 };
    // TAffectRecords -> adAffect*
    public static readonly uint[] pqle6klR3 = { 1, 2, 3, 4 };
    // TRecordStatus -> adRec* status flags
    public static readonly uint[] chl = { 0, 1, 2, 4, 8, 0x10, 0x40, 0x80, 0x100, 0x400, 0x800, 0x1000, 0x2000, 0x4000, 0x8000, 0x10000, 0x20000, 0x40000 };
    // TFieldType -> ADO DataTypeEnum
    public static readonly uint[] chk = {
      0, 200, 2, 3, 18, 11, 5, 6, 131, 133, 134, 135, 128, 204, 3, 205, 201, 205, 201, 205, 205, 205, 0, 129, 202,
      20, 0, 0, 0, 0, 205, 201, 12, 13, 9, 72, 135, 131, 130, 203, 135, 0 };
    /// <summary>The same table under the name TParameters.Create_Parameter uses.</summary>
    public static readonly uint[] ADODBType = chk;
    // TFieldType -> OLE variant type of the value held in a record buffer
    public static readonly ushort[] JXcpLMmYa = {
      0, 8, 2, 3, 18, 11, 5, 6, 6, 7, 7, 7, 0x2011, 0x2011, 3, 0x2011, 8, 0x2011, 8, 0x2011, 0x2011, 0x2011, 13, 8, 8,
      20, 13, 0x200C, 13, 13, 0x2011, 8, 12, 13, 9, 8, 7, 8, 8, 8, 7, 12 };

    /// <summary>Position of Value in Table: the inverse of the tables above; 0 when it is not there.</summary>
    public static int UCvFAlMGk(uint[] Table, uint Value)
    {
      for (int i = 0; i < Table.Length; i++)
        if (Table[i] == Value)
          return i;
      return 0;
    }

    /// <summary>The ADO option bits of a TExecuteOptions set.</summary>
    public static int fRmrv89uD(TExecuteOptions Options)
    {
      int result = 0;
      if ((Options & TExecuteOptions.eoAsyncExecute) != 0) result += 0x10;
      if ((Options & TExecuteOptions.eoAsyncFetch) != 0) result += 0x20;
      if ((Options & TExecuteOptions.eoAsyncFetchNonBlocking) != 0) result += 0x40;
      if ((Options & TExecuteOptions.eoExecuteNoRecords) != 0) result += 0x80;
      return result;
    }

    /// <summary>The ADO object state bits (adState*) as a TObjectStates set; 0 is closed.</summary>
    public static TObjectStates ZBW20hsWu(int State)
    {
      if (State == 0)
        return TObjectStates.stClosed;
      TObjectStates result = 0;
      if ((State & 1) != 0) result |= TObjectStates.stOpen;
      if ((State & 2) != 0) result |= TObjectStates.stConnecting;
      if ((State & 4) != 0) result |= TObjectStates.stExecuting;
      if ((State & 8) != 0) result |= TObjectStates.stFetching;
      return result;
    }

    /// <summary>The field type of an ADO data type; decimals are BCD only when EnableBCD is set.</summary>
    public static TFieldType aDGAtJKa7(uint DataType, bool EnableBCD)
    {
      switch (DataType)
      {
        case 2: case 16: return TFieldType.ftSmallint;
        case 3: case 19: return TFieldType.ftInteger;
        case 17: case 18: return TFieldType.ftWord;
        case 11: return TFieldType.ftBoolean;
        case 4: case 5: return TFieldType.ftFloat;
        case 6: return EnableBCD ? TFieldType.ftBCD : TFieldType.ftCurrency;
        case 14: case 131: case 139: return EnableBCD ? TFieldType.ftBCD : TFieldType.ftFloat;
        case 7: case 135: return TFieldType.ftDateTime;
        case 133: return TFieldType.ftDate;
        case 134: return TFieldType.ftTime;
        case 20: case 21: return TFieldType.ftLargeint;
        case 72: return TFieldType.ftGuid;
        case 128: return TFieldType.ftBytes;
        case 204: return TFieldType.ftVarBytes;
        case 205: return TFieldType.ftBlob;
        case 129: return TFieldType.ftFixedChar;
        case 8: case 200: return TFieldType.ftString;
        case 130: return TFieldType.ftFixedWideChar;
        case 202: return TFieldType.ftWideString;
        case 201: return TFieldType.ftMemo;
        case 203: return TFieldType.ftWideMemo;
        case 12: return TFieldType.ftVariant;
        case 13: return TFieldType.ftInterface;
        case 9: return TFieldType.ftIDispatch;
        default: return TFieldType.ftUnknown;
      }
    }

    /// <summary>Hands an exception raised while a data set fetched records to the application's handler.</summary>
    public static void KRKv8RS8v(object Sender)
    {
      if (Classes.ApplicationHandleException != null)
        Classes.ApplicationHandleException(Sender);
    }

    /// <summary>Deletes the records that AffectRecords selects.</summary>
    public static void ZQ6fV5KMo(TCustomADODataSet DataSet, TAffectRecords AffectRecords)
    {
      DataSet.Recordset.Delete(pqle6klR3[(int)(byte)AffectRecords]);
    }

    /// <summary>Identity of the data set's recordset, kept to notice when the recordset is replaced.</summary>
    public static int df8QFvacx(TCustomADODataSet DataSet)
    {
      return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(DataSet.Recordset);
    }

    /// <summary>Copies the master fields' values into the command parameters of the same names.</summary>
    public static void lEtESR7vK(TCustomADODataSet DataSet)
    {
      if (DataSet.masterLink == null || DataSet.masterLink.Fields == null)
        return;
      TObjectList fields = DataSet.masterLink.Fields;
      TParameters parameters = DataSet.Command.Parameters;
      for (int i = 0; i < fields.Count; i++)
      {
        TField field = fields[i] as TField;
        if (field == null)
          continue;
        TParameter parameter = parameters.FindParam(field.FieldName);
        if (parameter != null)
          parameter.Value = field.Value;
      }
    }

    /// <summary>The filter condition that finds Value in Field; Partial matches a leading part of a string.</summary>
    public static string PvJ1C36n7(TField Field, object Value, bool Partial)
    {
      string name = Field.FieldName.IndexOf(' ') >= 0 ? "[" + Field.FieldName + "]" : Field.FieldName;
      if (Value == null || Value is DBNull)
        return name + " = NULL";
      if (Value is string)
      {
        string text = ((string)Value).Replace("'", "''");
        return Partial ? name + " LIKE '" + text + "*'" : name + " = '" + text + "'";
      }
      if (Value is DateTime)
        return name + " = #" + ((DateTime)Value).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
      if (Value is bool)
        return name + " = " + ((bool)Value ? "1" : "0");
      return name + " = " + Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture);
    }

    /// <summary>The next name of a ';'-separated field list, from Pos (1-based); Pos moves past it.</summary>
    public static string OhfGh9Dtd(string Fields, ref int Pos)
    {
      if (Fields == null)
        Fields = "";
      int i = Pos;
      while (i <= Fields.Length && Fields[i - 1] != ';')
        i++;
      string result = Fields.Substring(Pos - 1, i - Pos).Trim();
      if (i <= Fields.Length && Fields[i - 1] == ';')
        i++;
      Pos = i;
      return result;
    }

    /// <summary>True when the provider property Name is present and true.</summary>
    public static bool Xf9ckG8Iw(LorlaRel.Sys.Adox.Properties Props, object Name)
    {
      try
      {
        return Convert.ToBoolean(Props[Name].Value);
      }
      catch (Exception)
      {
        return false;
      }
    }

    /// <summary>A variant value as text; null and empty give "".</summary>
    public static string VNibw8NJf(object Value)
    {
      return Value == null || Value is DBNull ? "" : Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture);
    }

    /// <summary>A variant value as a boolean; null and empty give false.</summary>
    public static bool chn(object Value)
    {
      return Value != null && !(Value is DBNull) && Convert.ToBoolean(Value);
    }

    /// <summary>True when Bookmark equals the bookmark held at the start of a record buffer.</summary>
    public static bool cho(TOleVarData Bookmark, IntPtr Buffer)
    {
      TOleVarData held = (TOleVarData)Marshal.PtrToStructure(Buffer, typeof(TOleVarData));
      return held.VT == Bookmark.VT && held.dblVal == Bookmark.dblVal;
    }

    /// <summary>A string value put into a blob parameter: its characters as bytes.</summary>
    public static object mAtY1y6dX(object Value)
    {
      string text = Convert.ToString(Value);
      byte[] bytes = new byte[text.Length];
      for (int i = 0; i < text.Length; i++)
        bytes[i] = (byte)text[i];
      return bytes;
    }

    /// <summary>The size of a parameter value: the length of its text, or of its byte array.</summary>
    public static int S2gq4Yg99(object Value)
    {
      if (Value == null || Value is DBNull)
        return 0;
      byte[] bytes = Value as byte[];
      if (bytes != null)
        return bytes.Length;
      return Convert.ToString(Value).Length;
    }

    /// <summary>A value as handed to an ADO parameter: an empty variant goes as null.</summary>
    public static object AoePB12VY(object Value)
    {
      return Value == null ? (object)DBNull.Value : Value;
    }

    /// <summary>A variant as the OLE variant an ADO parameter's Value takes (an empty variant goes as null).</summary>
    public static TOleVarData Variant2OleVariant(VariantValue Value)
    {
      return TOleVarData.FromObject(AoePB12VY(Value.Value));
    }

    /// <summary>A value as read from an ADO parameter: null comes back as an empty variant.</summary>
    public static object Kj07PX9VP(object Value)
    {
      return Value is DBNull ? null : Value;
    }

    /// <summary>Creates the COM object of a class identifier.</summary>
    public static object fEcIpbNi3(Guid ClassID)
    {
      return ComObj.CreateComObject(ClassID);
    }

    /// <summary>Native memory of record buffers.</summary>
    public static class PcIKJBuXp
    {
      public static IntPtr AllocHGlobal(int Size) { return Marshal.AllocHGlobal(Size); }
      public static void FreeHGlobal(IntPtr Buffer) { Marshal.FreeHGlobal(Buffer); }
    }

    /// <summary>Memory that an OLE DB provider handed out (column information).</summary>
    public static class chj
    {
      public static void Free(IntPtr Buffer) { if (Buffer != IntPtr.Zero) Marshal.FreeCoTaskMem(Buffer); }
    }
  }

  /// <summary>The data-access messages, looked up by name (System.LoadResString).</summary>
  public sealed class DBConsts
  {
    public static string SBcdOverflow { get { return Elrevia.Delphi.Units.System.LoadResString(typeof(DBConsts), "SBcdOverflow"); } }
    public static string SParameterNotFound { get { return Elrevia.Delphi.Units.System.LoadResString(typeof(DBConsts), "SParameterNotFound"); } }
    public static string SInvalidVersion { get { return Elrevia.Delphi.Units.System.LoadResString(typeof(DBConsts), "SInvalidVersion"); } }
    public static string SInvalidFieldSize { get { return Elrevia.Delphi.Units.System.LoadResString(typeof(DBConsts), "SInvalidFieldSize"); } }
  }
}
