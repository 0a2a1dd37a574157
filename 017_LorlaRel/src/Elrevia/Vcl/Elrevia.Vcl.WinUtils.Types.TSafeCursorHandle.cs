/*
 * Wraps a native handle so that it is released when the SafeHandle is disposed or finalized. The
 * constructor stores the handle with ownership on. ReleaseHandle passes a valid handle to
 * GraphicsNative.Api.wihPy4epq0 and then clears it. SafeCursorFactory.Instance builds wrappers
 * through Create.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Microsoft.Win32.SafeHandles;

namespace Elrevia.Vcl
{
  [ Elrevia.Delphi.TUnitName(@"Elrevia.Vcl.WinUtils") ]
  public class TSafeCursorHandle : SafeHandleZeroOrMinusOneIsInvalid
  {
    /// <summary>
    /// base(true) marks the handle as owned, so the runtime calls ReleaseHandle for it.
    /// </summary>
    public TSafeCursorHandle([ THandle ] System.IntPtr AHandle)
    : base(true)
    {
      handle = (System.IntPtr)THandleHelper.op_Implicit(AHandle);
    }

    static TSafeCursorHandle()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.WinUtils).
        TypeHandle);
    }

    /// <summary>
    /// For this base class a handle of 0 or -1 is invalid; it is not passed to wihPy4epq0, and the
    /// result is false. Otherwise the handle is zeroed after the call and the result is true.
    /// </summary>
    protected override bool ReleaseHandle()
    {
      bool result;
      if (!this.IsInvalid)
      {
        GraphicsNative.Api.wihPy4epq0(handle);
        handle = System.IntPtr.Zero;
        result = true;
      } // if !this.IsInvalid
      else
      {
        result = false;
      } // else !this.IsInvalid
      return result;
    }

    [ System.CLSCompliant(false) ]
    [ System.Runtime.InteropServices.ComVisible(false) ]
    public class
    SafeCursorFactory
    :
    Elrevia.Delphi.ClassRef
    {
      /// <summary>
      /// Created in the static constructor. Its Create wraps AHandle in a new TSafeCursorHandle.
      /// </summary>
      public static TSafeCursorHandle.SafeCursorFactory Instance;
      public SafeCursorFactory()
      {
        FInstanceTypeHandle = typeof(TSafeCursorHandle).TypeHandle;
      }

      static SafeCursorFactory()
      {
        Instance = new TSafeCursorHandle.SafeCursorFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TSafeCursorHandle).
          TypeHandle);
      }

      public virtual object Create(
        [ THandle ] System.IntPtr AHandle)
      {
        object result = new TSafeCursorHandle(AHandle);
        return result;
      }
    }
  }
}
