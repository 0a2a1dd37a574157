// Stand-in for the OLE DB and COM declarations that the ADODB unit (TCustomADODataSet, TParameter)
// and the kernel's storage reader call, written from those callers: the rowset interfaces and
// records (OLE DB slot order and 32-bit layout), ADO's ADORecordsetConstruction, the connection
// point interfaces, the dataset's SetFieldData argument record, the ADO dynamic property that marks
// an auto-increment column, and AdoBindings.AdoConnection's OLE calls (oleaut32/ole32 on Windows;
// under Mono there is no COM, so they answer E_NOTIMPL and no ADO recordset exists to reach them).
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [ComImport, Guid("0c733a7c-2a1c-11ce-ade5-00aa0044773d"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IRowset
  {
  }

  [ComImport, Guid("0c733a9d-2a1c-11ce-ade5-00aa0044773d"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IRowsetFind
  {
  }

  [ComImport, Guid("0c733a8c-2a1c-11ce-ade5-00aa0044773d"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IAccessor
  {
    [PreserveSig] int AddRefAccessor(uint hAccessor, IntPtr pcRefCount);
    [PreserveSig] int CreateAccessor(uint dwAccessorFlags, uint cBindings, [In, MarshalAs(UnmanagedType.LPArray)] DBBINDING[] rgBindings, uint cbRowSize, ref uint phAccessor, IntPtr rgStatus);
    [PreserveSig] int GetBindings(uint hAccessor, out uint pdwAccessorFlags, out uint pcBindings, out IntPtr prgBindings);
    [PreserveSig] int ReleaseAccessor(uint hAccessor, IntPtr pcRefCount);
  }

  [ComImport, Guid("0c733a11-2a1c-11ce-ade5-00aa0044773d"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IColumnsInfo
  {
    [PreserveSig] int GetColumnInfo(ref uint pcColumns, out IntPtr prgInfo, out IntPtr ppStringsBuffer);
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct DBID
  {
    public Guid uGuid;
    public uint eKind;
    public IntPtr uName;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct DBCOLUMNINFO
  {
    public IntPtr pwszName;
    public IntPtr pTypeInfo;
    public uint iOrdinal;
    public uint dwFlags;
    public uint ulColumnSize;
    public ushort wType;
    public byte bPrecision;
    public byte bScale;
    public DBID columnid;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct DBBINDING
  {
    public uint iOrdinal;
    public uint obValue;
    public uint obLength;
    public uint obStatus;
    public IntPtr pTypeInfo;
    public IntPtr pObject;
    public IntPtr pBindExt;
    public uint dwPart;
    public uint dwMemOwner;
    public uint eParamIO;
    public uint cbMaxLen;
    public uint dwFlags;
    public ushort wType;
    public byte bPrecision;
    public byte bScale;
  }

  [ComImport, Guid("00000283-0000-0010-8000-00AA006D2EA4"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  public interface ADORecordsetConstruction
  {
    [DispId(0x60020000)]
    object Rowset { [return: MarshalAs(UnmanagedType.IUnknown)] get; [param: MarshalAs(UnmanagedType.IUnknown)] set; }
  }

  [ComImport, Guid("B196B286-BAB4-101A-B69C-00AA00341D07"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IConnectionPoint
  {
    void GetConnectionInterface(out Guid pIID);
    void GetConnectionPointContainer(out IConnectionPointContainer ppCPC);
    void Advise([MarshalAs(UnmanagedType.Interface)] object pUnkSink, out int pdwCookie);
    void Unadvise(int dwCookie);
  }

  [ComImport, Guid("B196B284-BAB4-101A-B69C-00AA00341D07"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IConnectionPointContainer
  {
    void EnumConnectionPoints(out IntPtr ppEnum);
    void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP);
  }

  public partial struct TOleVarData
  {
    /// <summary>The VARIANT of a value as COM hands it (a boxed TOleVarData is taken as it is).</summary>
    public static TOleVarData FromObject(object Value)
    {
      if (Value is TOleVarData) return (TOleVarData)Value;
      IntPtr p = Marshal.AllocCoTaskMem(16);
      try
      {
        Marshal.GetNativeVariantForObject(Value, p);
        return (TOleVarData)Marshal.PtrToStructure(p, typeof(TOleVarData));
      }
      finally { Marshal.FreeCoTaskMem(p); }
    }
  }

  /// <summary>SetFieldData's arguments, handed to BufferToVariant.</summary>
  public static class SetFieldDataHolder
  {
    public struct SetFieldDataArgs
    {
      public bool N8mP82pP2;     // NativeFormat
      public IntPtr o7yn25EnX;   // Buffer
      public TField i2ObgHMb2;   // Field
    }
  }

  /// <summary>ADO dynamic column property names.</summary>
  public static class AdoColumnProperties
  {
    public static class wg
    {
      /// <summary>The OLE DB column property that ADO exposes for an auto-increment column.</summary>
      public const string i2ObgHMb2 = "ISAUTOINCREMENT";
    }
  }
}

namespace AdoBindings
{
  /// <summary>The OLE Automation and structured-storage calls of the ADO units and the storage reader.</summary>
  public static class AdoConnection
  {
    private const int E_NOTIMPL = unchecked((int)0x80004001);
    private static readonly bool Windows = Environment.OSVersion.Platform == PlatformID.Win32NT;

    [DllImport("oleaut32.dll", EntryPoint = "SafeArrayAccessData")]
    private static extern int SafeArrayAccessData(IntPtr psa, out IntPtr ppvData);
    [DllImport("oleaut32.dll", EntryPoint = "SafeArrayUnaccessData")]
    private static extern int SafeArrayUnaccessData(IntPtr psa);
    [DllImport("ole32.dll", EntryPoint = "StgIsStorageFile", CharSet = CharSet.Unicode)]
    private static extern int StgIsStorageFile(string pwcsName);
    [DllImport("ole32.dll", EntryPoint = "StgOpenStorage", CharSet = CharSet.Unicode)]
    private static extern int StgOpenStorage(string pwcsName, Elrevia.Vcl.IStorage pstgPriority, int grfMode, IntPtr snbExclude, int reserved, out Elrevia.Vcl.IStorage ppstgOpen);

    /// <summary>Frees a record buffer taken from the global heap (AllocRecordBuffer).</summary>
    public static void UCvFAlMGk(IntPtr Buffer)
    {
      if (Buffer != IntPtr.Zero) Marshal.FreeHGlobal(Buffer);
    }

    /// <summary>SafeArrayAccessData.</summary>
    public static int mAtY1y6dX(IntPtr Array, out IntPtr Data)
    {
      Data = IntPtr.Zero;
      return Windows ? SafeArrayAccessData(Array, out Data) : E_NOTIMPL;
    }

    /// <summary>SafeArrayUnaccessData.</summary>
    public static int S2gq4Yg99(IntPtr Array)
    {
      return Windows ? SafeArrayUnaccessData(Array) : E_NOTIMPL;
    }

    /// <summary>StgIsStorageFile: 0 (S_OK) for a compound file.</summary>
    public static int IXY6haxuW(string FileName)
    {
      return Windows ? StgIsStorageFile(FileName) : E_NOTIMPL;
    }

    /// <summary>StgOpenStorage.</summary>
    public static int aDGAtJKa7(string FileName, Elrevia.Vcl.IStorage Priority, int Mode, IntPtr Exclude, int Reserved, out Elrevia.Vcl.IStorage Storage)
    {
      Storage = null;
      return Windows ? StgOpenStorage(FileName, Priority, Mode, Exclude, Reserved, out Storage) : E_NOTIMPL;
    }
  }
}
