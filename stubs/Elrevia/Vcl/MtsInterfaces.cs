// Stand-in for the Delphi VCL runtime's Mtx unit (Elrevia.Vcl): the COM+/MTS context interfaces,
// written from their callers (ComInterop.ComContextInterop, TCustomADODataSet's check for an
// object-context transaction). IObjectContext is declared in the type library's slot order,
// since IsInTransaction is called through it; the others are only held, never called.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [ComImport]
  [Guid("51372AE0-CAE7-11CF-BE81-00AA00A2FA25")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IObjectContext
  {
    void CreateInstance(ref Guid rclsid, ref Guid riid, [MarshalAs(UnmanagedType.IUnknown)] out object ppv);
    void SetComplete();
    void SetAbort();
    void EnableCommit();
    void DisableCommit();
    [PreserveSig] int IsInTransaction();
    [PreserveSig] int IsSecurityEnabled();
    void IsCallerInRole([MarshalAs(UnmanagedType.BStr)] string bstrRole, out int pfIsInRole);
  }

  public interface IGetContextProperties { }
  public interface IEnumNames { }
  public interface ISecurityProperty { }
  public interface IObjectControl { }
  public interface IObjectContextActivity { }
  public interface ITransactionContext { }
  public interface ITransactionContextEx { }
  public interface ISharedProperty { }
  public interface ISharedPropertyGroup { }
  public interface ISharedPropertyGroupManager { }
}
