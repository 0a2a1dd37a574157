// Stand-in for the ADO type library (unit ADOInt), outside the kernel's runtime: the Parameters
// collection interface, DataTypeEnum and IDispatch, written from the kernel's callers. No COM
// class implements them here (see the README); the values and interface ids are ADO's/COM's own.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  /// <summary>The COM automation interface, called through GetIDsOfNames/Invoke as TRDSConnection does.</summary>
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  [Guid("00020400-0000-0000-C000-000000000046")]
  [ComImport]
  public interface IDispatch
  {
    [PreserveSig]
    int GetTypeInfoCount(out uint pctinfo);
    [PreserveSig]
    int GetTypeInfo(uint iTInfo, int lcid, out IntPtr ppTInfo);
    [PreserveSig]
    int GetIDsOfNames(Guid riid, [MarshalAs(UnmanagedType.LPWStr)] ref string rgszNames, int cNames, int lcid, out int rgDispId);
    [PreserveSig]
    int Invoke(int dispIdMember, Guid riid, int lcid, ushort wFlags, ref tagDISPPARAMS pDispParams,
      [MarshalAs(UnmanagedType.Struct)] out object pVarResult, out tagEXCEPINFO pExcepInfo, IntPtr puArgErr);
  }

  /// <summary>ADO's collection of a command's parameters.</summary>
  [InterfaceType(ComInterfaceType.InterfaceIsDual)]
  [Guid("0000050D-0000-0010-8000-00AA006D2EA4")]
  [ComImport]
  public interface Parameters
  {
    int Count { get; }
    void Refresh();
    void Append([MarshalAs(UnmanagedType.IDispatch)] object Object);
    void Delete([OleVariant] object Index);
    _Parameter this[[OleVariant] object Index] { get; }
  }
}

namespace Elrevia.Vcl.Units
{
  /// <summary>ADO's field and parameter data types (Field.Type_).</summary>
  public enum DataTypeEnum
  {
    adEmpty = 0, adSmallInt = 2, adInteger = 3, adSingle = 4, adDouble = 5, adCurrency = 6, adDate = 7,
    adBSTR = 8, adIDispatch = 9, adError = 10, adBoolean = 11, adVariant = 12, adIUnknown = 13,
    adDecimal = 14, adTinyInt = 16, adUnsignedTinyInt = 17, adUnsignedSmallInt = 18, adUnsignedInt = 19,
    adBigInt = 20, adUnsignedBigInt = 21, adFileTime = 64, adGUID = 72, adBinary = 128, adChar = 129,
    adWChar = 130, adNumeric = 131, adUserDefined = 132, adDBDate = 133, adDBTime = 134,
    adDBTimeStamp = 135, adChapter = 136, adPropVariant = 138, adVarNumeric = 139, adVarChar = 200,
    adLongVarChar = 201, adVarWChar = 202, adLongVarWChar = 203, adVarBinary = 204, adLongVarBinary = 205,
    adArray = 0x2000
  }
}
