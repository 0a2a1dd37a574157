/*
 * TWMActivate gives typed access to an activation message: Active and Minimized share WParam (low
 * and high word), and ActiveWindow reads LParam as a window handle, each through base-class
 * helpers. The nested TWMActivateClass is a singleton class object that records the instance type
 * and its parent class object and builds instances through akz. Static constructors force the
 * Messages unit and TWMActivate to initialize first.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
      [TUnitName("Elrevia.Vcl.Messages")]
      public class TWMActivate : TWMNoParams
      {
      static TWMActivate()
      {
        // Runs the Messages unit's static initialization before any TWMActivate member is used.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.Messages).TypeHandle);
      }

      public TWMActivate() : base()
      {
      }

      public TWMActivate(TMessage Message) : base(Message)
      {
      }
      /// <summary>
      /// Activation state, taken from the low word of WParam.
      /// </summary>
      [Browsable(false)]
      public ushort Active
      {
        get
        {
          ushort result = GetWParamLo();
          return result;
        }
        [param: In]
        set
        {
          SetWParamLo(value);
        }
      }

      /// <summary>
      /// Contains the minimization status of the foreground window. Is TRUE if the window is minimized
      /// or is FALSE otherwise.
      /// </summary>
      [Browsable(false)]
      public WordBool Minimized
      {
        get
        {
          // Reads the high word of WParam, the half that Active does not use.
          WordBool result = GetWParamHiWordBool();
          return result;
        }
        [param: In]
        set
        {
          SetWParamHiWordBool(value);
        }
      }

      /// <summary>
      /// Handle to the active window.
      /// </summary>
      [Browsable(false)]
      [THandle]
      public IntPtr ActiveWindow
      {
        [return: THandle]
        get
        {
          IntPtr result = GetLParamHWND();
          return result;
        }
        [param: In, THandle]
        set
        {
          SetLParamHWND(value);
        }
      }
      [ComVisible(false), CLSCompliant(false)]
      public class TWMActivateClass : TWMNoParams.tr
      {
        public static TWMActivate.TWMActivateClass Instance;
        public TWMActivateClass()
        {
          // Links this class object to the described type and chains it to TWMNoParams' class
          // object, cfs.
          FInstanceTypeHandle = typeof(TWMActivate).TypeHandle;
          FClassParent = TWMNoParams.tr.cfs;
        }

        static TWMActivateClass()
        {
          // Instance is assigned before TWMActivate's static constructor is forced to run.
          Instance = new TWMActivate.TWMActivateClass();
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMActivate).TypeHandle);
        }

        /// <summary>
        /// These akz overloads match the two constructors, without and with a wrapped message.
        /// </summary>
        public virtual object akz()
        {
          object result = new TWMActivate();
          return result;
        }

        public virtual object akz(TMessage Message)
        {
          object result = new TWMActivate(Message);
          return result;
        }
      }
      }
}
