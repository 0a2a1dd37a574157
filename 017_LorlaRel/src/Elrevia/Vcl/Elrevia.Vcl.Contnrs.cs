/*
 * Declares TObjectStack as a TStack subclass with a nested metaclass that holds one static
 * Instance, records the TObjectStack type handle and TStack.qk.ccg as its parent, and returns a
 * new TObjectStack from akz.
 */
using System;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

namespace Elrevia.Vcl
{
  [TUnitName("Elrevia.Vcl.Contnrs")]
  public class TObjectStack : TStack
  {
    /// <summary>
    /// Runs the Contnrs unit's class constructor before any TObjectStack member is used.
    /// </summary>
    static TObjectStack()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [CLSCompliant(false)]
    public class MetaTObjectStack : TStack.qk
    {
      public static TObjectStack.MetaTObjectStack Instance;

      public MetaTObjectStack()
      {
        FInstanceTypeHandle = typeof(TObjectStack).TypeHandle;
        FClassParent = TStack.qk.ccg;
      }

      /// <summary>
      /// Instance is assigned first, then the outer class's type initializer is run.
      /// </summary>
      static MetaTObjectStack()
      {
        Instance = new TObjectStack.MetaTObjectStack();
        RuntimeHelpers.RunClassConstructor(typeof(TObjectStack).TypeHandle);
      }

      public override object akz()
      {
        object Result = new TObjectStack();
        return Result;
      }
    }
  }
}
