/*
 * Adapts a TWndMethod callback to a window-procedure style signature. HandleMessage packs the
 * message id and both parameters into a TMessage, invokes the stored callback with it by
 * reference, and returns the Result the callback left there. The remaining members hand class
 * queries to TObjectHelper, and WndHandlerMetaclass creates handlers from a callback.
 */
namespace WindowMessaging {
  using System;
  using System.Reflection;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Vcl;

internal class WndMethodHandler {
      /// <summary>
      /// Callback that each HandleMessage call invokes; assigned by the constructor.
      /// </summary>
      public TWndMethod Handler;
      public WndMethodHandler(TWndMethod WndMethod) {
this.Handler = WndMethod;
      } // WndMethodHandler

      /// <summary>
      /// hWnd is accepted but not placed in the TMessage. The message goes by ref, so whatever the
      /// callback writes to Result is what this returns.
      /// </summary>
      public IntPtr HandleMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam) {
        IntPtr result;
        TMessage message = new TMessage(msg, wParam, lParam);
        this.Handler.Invoke(ref message);
        result = message.Result;
        return result;
      } // HandleMessage

      /// <summary>
      /// Frees this instance through TObjectHelper.Free.
      /// </summary>
      public void ReleaseHandler() {
        TObjectHelper.Free(this);
      }

      /// <summary>
      /// This and the following members hand class, reflection and dispatch queries to
      /// TObjectHelper, passing this instance or a WndHandlerMetaclass.
      /// </summary>
      public ClassRef GetClassType() {
        return TObjectHelper.ClassType(this);
      } // GetClassType

      public static string GetClassName(WndHandlerMetaclass metaclass) {
        return TObjectHelper.ClassName(metaclass);
      } // GetClassName

      public static bool IsClassNamed(WndHandlerMetaclass metaclass, [In]string name) {
        return TObjectHelper.ClassNameIs(metaclass, name);
      } // IsClassNamed

      public static ClassRef GetClassParent(WndHandlerMetaclass metaclass) {
        return TObjectHelper.ClassParent(metaclass);
      } // GetClassParent

      public static System.Type GetClassInfo(WndHandlerMetaclass metaclass) {
        return TObjectHelper.ClassInfo(metaclass);
      } // GetClassInfo

      public static bool InheritsFromClass(WndHandlerMetaclass metaclass, ClassRef parent) {
        return TObjectHelper.InheritsFrom(metaclass, parent);
      } // InheritsFromClass

      public static MemberInfo GetMethodAddress(WndHandlerMetaclass metaclass, [In]string name ) {
        return TObjectHelper.MethodAddress(metaclass, name);
      } // GetMethodAddress

      public static string GetMethodName(WndHandlerMetaclass metaclass, MemberInfo method) {
        return TObjectHelper.MethodName(metaclass, method);
      } // GetMethodName

      public object GetFieldAddress([In]string name) {
        return TObjectHelper.FieldAddress(this, name);
      } // GetFieldAddress

      public void DispatchMessage(ref object message) {
        TObjectHelper.Dispatch(this, ref message);
      } // DispatchMessage

    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant(false)]
    public class WndHandlerMetaclass : ClassRef {
public static WndHandlerMetaclass Instance;
      public WndHandlerMetaclass() {
        this.FInstanceTypeHandle = typeof(WndMethodHandler).TypeHandle;
      } // WndHandlerMetaclass
      
      static WndHandlerMetaclass() {
        Instance = new WndHandlerMetaclass();
      } // WndHandlerMetaclass

  /// <summary>
  /// Virtual, so a derived metaclass can return another handler; the result is typed object and
  /// callers must cast it.
  /// </summary>
  public virtual object CreateHandler( TWndMethod wndMethod ) {
    return new WndMethodHandler(wndMethod);
  } // CreateHandler
    } // WndHandlerMetaclass

  } // WndMethodHandler
} // WindowMessaging
