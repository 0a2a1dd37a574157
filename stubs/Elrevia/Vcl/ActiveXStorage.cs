// Stand-in for the Delphi VCL runtime's ActiveX unit (Elrevia.Vcl): the OLE structured-storage
// interfaces IStorage, IStream and IEnumSTATSTG, written from their callers (Storage.StorageReader
// opens the storages and streams of a DGN file and lists a storage's element names, LayerDgnModels.LayerDgnHandle holds a storage,
// LorlaRel.NDK.TGIS_OleStream reads a stream). They are declared in the COM slot order and
// answer HRESULTs as the callers test them. Under Mono there is no ole32, so nothing hands one out.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [ComImport]
  [Guid("0000000C-0000-0000-C000-000000000046")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IStream
  {
    [PreserveSig] int Read([Out] byte[] pv, int cb, IntPtr pcbRead);
    [PreserveSig] int Write([In] byte[] pv, int cb, IntPtr pcbWritten);
    [PreserveSig] int Seek(long dlibMove, int dwOrigin, IntPtr plibNewPosition);
    [PreserveSig] int SetSize(long libNewSize);
    [PreserveSig] int CopyTo(IStream pstm, long cb, IntPtr pcbRead, IntPtr pcbWritten);
    [PreserveSig] int Commit(int grfCommitFlags);
    [PreserveSig] int Revert();
    [PreserveSig] int LockRegion(long libOffset, long cb, int dwLockType);
    [PreserveSig] int UnlockRegion(long libOffset, long cb, int dwLockType);
    [PreserveSig] int Stat(out System.Runtime.InteropServices.ComTypes.STATSTG pstatstg, int grfStatFlag);
    [PreserveSig] int Clone(out IStream ppstm);
  }

  [ComImport]
  [Guid("0000000B-0000-0000-C000-000000000046")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IStorage
  {
    [PreserveSig] int CreateStream([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, int grfMode, int reserved1, int reserved2, out IStream ppstm);
    [PreserveSig] int OpenStream([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, IntPtr reserved1, int grfMode, int reserved2, out IStream ppstm);
    [PreserveSig] int CreateStorage([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, int grfMode, int reserved1, int reserved2, out IStorage ppstg);
    [PreserveSig] int OpenStorage([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, IStorage pstgPriority, int grfMode, IntPtr snbExclude, int reserved, out IStorage ppstg);
    [PreserveSig] int CopyTo(int ciidExclude, IntPtr rgiidExclude, IntPtr snbExclude, IStorage pstgDest);
    [PreserveSig] int MoveElementTo([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, IStorage pstgDest, [MarshalAs(UnmanagedType.LPWStr)] string pwcsNewName, int grfFlags);
    [PreserveSig] int Commit(int grfCommitFlags);
    [PreserveSig] int Revert();
    [PreserveSig] int EnumElements(int reserved1, IntPtr reserved2, int reserved3, out IEnumSTATSTG ppenum);
    [PreserveSig] int DestroyElement([MarshalAs(UnmanagedType.LPWStr)] string pwcsName);
    [PreserveSig] int RenameElement([MarshalAs(UnmanagedType.LPWStr)] string pwcsOldName, [MarshalAs(UnmanagedType.LPWStr)] string pwcsNewName);
    [PreserveSig] int SetElementTimes([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, IntPtr pctime, IntPtr patime, IntPtr pmtime);
    [PreserveSig] int SetClass(ref Guid clsid);
    [PreserveSig] int SetStateBits(int grfStateBits, int grfMask);
    [PreserveSig] int Stat(out System.Runtime.InteropServices.ComTypes.STATSTG pstatstg, int grfStatFlag);
  }

  [ComImport]
  [Guid("0000000D-0000-0000-C000-000000000046")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IEnumSTATSTG
  {
    [PreserveSig] int Next(int celt, [Out, MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 0)] System.Runtime.InteropServices.ComTypes.STATSTG[] rgelt, out int pceltFetched);
    [PreserveSig] int Skip(int celt);
    [PreserveSig] int Reset();
    [PreserveSig] int Clone(out IEnumSTATSTG ppenum);
  }
}
