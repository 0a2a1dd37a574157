// Stand-in for the Delphi VCL runtime: the SyncObjs unit's synchronisation classes TSynchroObject,
// THandleObject and TCriticalSection (Elrevia.Vcl), written from the kernel's callers. The unit
// class Elrevia.Vcl.Units.SyncObjs (first commit) holds only the unit's wait helpers.
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SyncObjs")]
  public class TSynchroObject : Elrevia.Delphi.TObject
  {
    static TSynchroObject()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SyncObjs).TypeHandle);
    }

    public virtual void Acquire() { }
    public virtual void Release() { }
  }

  /// <summary>A wait on an OS handle that a subclass creates (mutexes, events).</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SyncObjs")]
  public class THandleObject : TSynchroObject
  {
    internal IntPtr FHandle;
    internal bool FUseCOMWait;

    public THandleObject([DefaultParameterValue(false)] bool UseCOMWait) { FUseCOMWait = UseCOMWait; }

    public IntPtr Handle { get { return FHandle; } }

    public virtual TWaitResult WaitFor(uint Timeout)
    {
      IntPtr[] Handles = { FHandle };
      uint Index = 0;
      uint Code;
      if (FUseCOMWait)
        Code = Elrevia.Vcl.Units.SyncObjs.WaitForMultipleHandles(0, Timeout, 1, Handles, ref Index) == 0 ? Index : 0x102u;
      else
        Code = GraphicsNative.Api.WaitForMultipleObjects(1, Handles, false, Timeout);
      switch (Code)
      {
        case 0: return TWaitResult.wrSignaled;
        case 0x80: return TWaitResult.wrAbandoned;
        case 0x102: return TWaitResult.wrTimeout;
        default: return TWaitResult.wrError;
      }
    }

    public override void Dispose()
    {
      if (FHandle != IntPtr.Zero) GraphicsNative.Api.CloseHandle(FHandle);
      FHandle = IntPtr.Zero;
    }

    [CLSCompliant(false)]
    [ComVisible(false)]
    public class ni : Elrevia.Delphi.ClassRef
    {
      public static THandleObject.ni bxl;
      public ni() { FInstanceTypeHandle = typeof(THandleObject).TypeHandle; }
      static ni() { bxl = new THandleObject.ni(); }
    }
  }

  /// <summary>A lock that one thread holds at a time; the holder may enter again (each Enter needs a Leave).</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SyncObjs")]
  public class TCriticalSection : TSynchroObject
  {
    internal readonly object FSection = new object();

    public override void Acquire() { Monitor.Enter(FSection); }
    public override void Release() { Monitor.Exit(FSection); }
    public void Enter() { Acquire(); }
    public void Leave() { Release(); }
    public bool TryEnter() { return Monitor.TryEnter(FSection); }
  }
}
