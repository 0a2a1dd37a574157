/*
 * Runs a background thread that watches an open port handle and reports incoming data counts to a
 * single DataReceived handler, while callers set Port, BaudRate and Active and call WriteData.
 * Setting Active goes through SetActive, which releases any current handle and reopens using
 * PortNumber and CurrentBaud. The Port and BaudRate setters close the port, change the setting and
 * then restore the previous open state. Execute loops waiting on AbortEvent and its own overlapped
 * event, and calls ReadAvailable when the wait returns 1. Dispose sets IsStopping and calls aoi on
 * AbortEvent. A handle value of -1 marks the port as closed throughout.
 */
namespace SerialIO
{
  using System;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Vcl;

  internal class SerialPortThread : TThread
  {
    internal int PortNumber;
    internal int CurrentBaud;
    internal bi.DataReceivedEventHandler ReceivedHandler;
    /// <summary>
    /// Re-entry guard for ReadAvailable; it is true only while a notification is in progress.
    /// </summary>
    internal bool IsNotifying;
    /// <summary>
    /// Filled by aol in Execute; ReadAvailable notifies only when bit 0 is set.
    /// </summary>
    internal uint EventFlags;
    /// <summary>
    /// -1 means no open port; IsPortOpen, SetActive and Execute all test against it.
    /// </summary>
    internal IntPtr PortHandle;
    /// <summary>
    /// Created once in the constructor and placed at index 0 of the wait array in Execute. Dispose
    /// passes it to aoi, and the end of Execute passes it to inM1fTc2I.
    /// </summary>
    internal System.IntPtr AbortEvent;
    /// <summary>
    /// Set by Dispose; the Execute loop checks it only after sleeping while no port is open.
    /// </summary>
    internal bool IsStopping;

    /// <summary>
    /// Defaults to port 1 at 4800 baud; nothing is opened here, so Active starts false.
    /// </summary>
    public SerialPortThread()
      : base(false)
    {
      PortNumber = 1;
      CurrentBaud = 4800;
      PortHandle = Elrevia.Vcl.THandleHelper.op_Implicit(-1);
      IsNotifying = false;
      AbortEvent = GdiInterop.GdiNative.nkSuiBGqG(System.IntPtr.Zero, (LongBool)(-1), (LongBool)(0), "");
      IsStopping = false;
    }

    /// <summary>
    /// Makes sure the static initializer of GisGps has run before this type is used.
    /// </summary>
    static SerialPortThread()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisGps).TypeHandle);
    }

    internal bool IsPortOpen()
    {
      bool Result = Elrevia.Vcl.THandleHelper.op_Inequality(PortHandle, -1);
      return Result;
    }

    /// <summary>
    /// Retries until IsPortOpen matches the request, for at most 11 passes with a 50 ms pause after
    /// each, so a failing open gives up after about 550 ms. Each pass calls inM1fTc2I on any
    /// current handle, resets it to -1 and then opens anew. A failure at any step lands in the
    /// catch block, which does the same cleanup, so the handle is left at -1 rather than partly
    /// configured.
    /// </summary>
    internal void SetActive([In] bool active)
    {
      int attempts = 11;
      while(Active != active)
      {
        try
        {
          if(!(active))
          {
            // For a deactivation request, Abort is called before any of the reopen steps.
            Elrevia.Vcl.Units.SysUtils.Abort();
          }
          try
          {
            if(Elrevia.Vcl.THandleHelper.op_Inequality(PortHandle, -1))
            {
              GdiInterop.GdiNative.inM1fTc2I(PortHandle);
            }
          }
          catch(System.Exception closeError)
          {
            object closeObject = closeError;
            if(closeError is RuntimeWrappedException)
              closeObject = ((RuntimeWrappedException)closeError).WrappedException;
            Elrevia.Delphi.Units.System.baf = closeObject;
            Elrevia.Delphi.Units.System.baf = null;
          }
          // Reset before reopening, so a failed open leaves the closed marker in place.
          PortHandle = Elrevia.Vcl.THandleHelper.op_Implicit(-1);
          Elrevia.Vcl._DCB dcb;
          object[] formatArgs = {
            PortNumber};
          // The name passed to uWEmgt1EK is built by formatting PortNumber into the decoded
          // template, so changing Port changes which handle is opened.
          PortHandle = GdiInterop.GdiNative.uWEmgt1EK(Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("XABcAC4AXABDAE8ATQAlAGQA"), formatArgs), unchecked((uint)3221225472), 0, System.IntPtr.Zero, (uint)3, (uint)1073741824, System.IntPtr.Zero);
          if(Elrevia.Vcl.THandleHelper.op_Equality(PortHandle, -1))
          {
            Elrevia.Vcl.Units.SysUtils.Abort();
          }
          
          // The settings that aod reads are then overwritten: Flags 1, Parity and StopBits 0, 8
          // data bits, and the BaudRate property, which is CurrentBaud.
          GdiInterop.GdiNative.aod(PortHandle, out dcb);
          dcb.Flags = 1;
          dcb.Parity = 0;
          dcb.StopBits = 0;
          dcb.BaudRate = (uint)(BaudRate);
          dcb.ByteSize = 8;
          // A zero result from either call counts as a failure and is sent through Abort.
          if((int)(GdiInterop.GdiNative.GN0bRgC04M(PortHandle, 1u)) == 0)
          {
            Elrevia.Vcl.Units.SysUtils.Abort();
          }
          if((int)(GdiInterop.GdiNative.eD6bvkY8TJ(PortHandle, ref dcb)) == 0)
          {
            Elrevia.Vcl.Units.SysUtils.Abort();
          }
        }
        catch(System.Exception error)
        {
          object errorObject = error;
          if(error is RuntimeWrappedException)
            errorObject = ((RuntimeWrappedException)error).WrappedException;
          // The exception, unwrapped from RuntimeWrappedException when needed, stays in baf during
          // cleanup and is cleared at the end.
          Elrevia.Delphi.Units.System.baf = errorObject;

          try
          {
            if(Elrevia.Vcl.THandleHelper.op_Inequality(PortHandle, -1))
            {
              GdiInterop.GdiNative.inM1fTc2I(PortHandle);
            }
          }
          catch(System.Exception innerError)
          {
            object innerObject = innerError;
            if(innerError is RuntimeWrappedException)
              innerObject = ((RuntimeWrappedException)innerError).WrappedException;
            Elrevia.Delphi.Units.System.baf = innerObject;
            Elrevia.Delphi.Units.System.baf = null;
          }

          PortHandle = Elrevia.Vcl.THandleHelper.op_Implicit(-1);
          Elrevia.Delphi.Units.System.baf = null;
        }
        System.Threading.Thread.Sleep(50);
        attempts = attempts - 1;
        if(attempts == 0)
          break;
      }
    }

    /// <summary>
    /// Sets the port number. The port is closed first. A value in 1..500 is stored and the previous
    /// open state restored; any other value leaves PortNumber unchanged and the port closed.
    /// </summary>
    internal void SetRetryCount([In] int port)
    {
      bool wasActive = Active;
      Active = false;
      if(!(port < 1 || port > 500))
      {
        PortNumber = port;
        Active = wasActive;
      }
    }

    /// <summary>
    /// Snaps rate to a fixed step: each threshold that rate reaches overwrites CurrentBaud, so the
    /// last one passed wins. For example, 10000 passes 7200 but not 12000 and becomes 9600, 200
    /// becomes 110, and a negative rate leaves CurrentBaud as it was. The port reopens with the new
    /// value only if it was open before.
    /// </summary>
    internal void SetBaudRate([In] int rate)
    {
      bool wasActive = Active;
      Active = false;
      if(rate >= 0)
      {
        CurrentBaud = 110;
      }
      if(rate >= 205)
      {
        CurrentBaud = 300;
      }
      if(rate >= 450)
      {
        CurrentBaud = 600;
      }
      if(rate >= 900)
      {
        CurrentBaud = 1200;
      }
      if(rate >= 1800)
      {
        CurrentBaud = 2400;
      }
      if(rate >= 3600)
      {
        CurrentBaud = 4800;
      }
      if(rate >= 7200)
      {
        CurrentBaud = 9600;
      }
      if(rate >= 12000)
      {
        CurrentBaud = 14400;
      }
      if(rate >= 16800)
      {
        CurrentBaud = 19200;
      }
      if(rate >= 28800)
      {
        CurrentBaud = 38400;
      }
      if(rate >= 47200)
      {
        CurrentBaud = 56000;
      }
      if(rate >= 56800)
      {
        CurrentBaud = 57600;
      }
      if(rate >= 86400)
      {
        CurrentBaud = 115200;
      }
      if(rate >= 121600)
      {
        CurrentBaud = 128000;
      }
      if(rate >= 192000)
      {
        CurrentBaud = 256000;
      }
      Active = wasActive;
    }

    /// <summary>
    /// Each pass either sleeps 500 ms while no port is open, leaving if IsStopping is set, or calls
    /// aol with the port and overlapped. It then calls aom on both handles with uint.MaxValue as
    /// the last argument. A result of 1 calls Q8Pbnl8VkH and, if that returns nonzero on an open
    /// port, ReadAvailable; any other result ends the loop.
    /// </summary>
    protected internal override void Execute()
    {
      Elrevia.Vcl._OVERLAPPED overlapped = default(Elrevia.Vcl._OVERLAPPED);
      // AbortEvent goes at index 0 and the overlapped event at index 1.
      IntPtr[] waitEvents = new IntPtr[2];
      overlapped.hEvent = GdiInterop.GdiNative.nkSuiBGqG(System.IntPtr.Zero, (LongBool)(-1), (LongBool)(-1), "");
      waitEvents[0] = AbortEvent;
      waitEvents[1] = overlapped.hEvent;
      bool running = true;
      while(running)
      {
        if(Terminated)
        {
          break;
        }
        if(Elrevia.Vcl.THandleHelper.op_Equality(PortHandle, -1))
        {
          System.Threading.Thread.Sleep(500);
          if(IsStopping)
          {
            break;
          }
        }
        else
        {
          GdiInterop.GdiNative.aol(PortHandle, out EventFlags, ref overlapped);
        }
        switch((int)(GdiInterop.GdiNative.aom((uint)2, waitEvents, (LongBool)(0), uint.MaxValue)))
        {
          case 1:
            uint transferred;
            if(Elrevia.Vcl.THandleHelper.op_Inequality(PortHandle, -1) && (int)(GdiInterop.GdiNative.Q8Pbnl8VkH( PortHandle, ref overlapped, out transferred, (LongBool)(0) )) != 0)
            {
              ReadAvailable();
            }
            break;
          default:
            running = false;
            break;
        }
      }
      // After the loop, the port handle gets UXfbUgw9lq with 15. The port, the overlapped event
      // and AbortEvent are then each passed to inM1fTc2I, so Execute does the final release of
      // AbortEvent.
      GdiInterop.GdiNative.UXfbUgw9lq(PortHandle, 15u);
      if(Elrevia.Vcl.THandleHelper.op_Inequality(PortHandle, -1))
      {
        GdiInterop.GdiNative.inM1fTc2I(PortHandle);
        PortHandle = Elrevia.Vcl.THandleHelper.op_Implicit(-1);
      }
      GdiInterop.GdiNative.inM1fTc2I(overlapped.hEvent);
      GdiInterop.GdiNative.inM1fTc2I(AbortEvent);
    }

    /// <summary>
    /// Runs only while IsNotifying is false, so a handler that triggers another read on the same
    /// thread is not re-entered; the finally block resets the flag even on the early return. A zero
    /// result from txUf4jbis closes the port through Active = false. Otherwise, when bit 0 of
    /// EventFlags is set, the handler gets cbInQue from the filled COMSTAT as its integer argument.
    /// </summary>
    protected internal void ReadAvailable()
    {
      bool notifying = true;
      Elrevia.Vcl._COMSTAT comStat = default(Elrevia.Vcl._COMSTAT);
      comStat.__Initialize__();
      if(IsNotifying != (notifying))
      {
        IsNotifying = true;
        try
        {
          uint errors;
          if((int)(GdiInterop.GdiNative.txUf4jbis( PortHandle, out errors, out comStat )) == 0)
          {
            Active = false;
            Elrevia.Delphi.Units.System.baf = null;
            return;
          }
          if((EventFlags & 1u) != 0 && GetDataReceivedHandler() != null)
          {
            GetDataReceivedHandler().Invoke(this, (int)(comStat.cbInQue));
          }
        }
        finally
        {
          IsNotifying = false;
        }
      }
    }

    /// <summary>
    /// Disposed_ makes a second call do nothing; IsStopping is set before aoi and base.Dispose run.
    /// </summary>
    public override void Dispose()
    {
      if(!(Disposed_))
      {
        IsStopping = true;
        GdiInterop.GdiNative.aoi(AbortEvent);
        base.Dispose();
        Disposed_ = true;
      }
    }

    /// <summary>
    /// Uses a new overlapped event for each call and releases it in finally on every path. A
    /// nonzero GnDbiBnp6B result counts as started. Otherwise a last error of 997 also counts, and
    /// Q8Pbnl8VkH is called with last argument -1 to fill written. A write that never started
    /// returns 0. A started write reporting 0 written returns count instead, so writing 10 bytes
    /// that report 0 yields 10.
    /// </summary>
    public uint WriteData(byte[] data, uint count)
    {
      uint Result;
      Elrevia.Vcl._OVERLAPPED overlapped = default(Elrevia.Vcl._OVERLAPPED);
      overlapped.hEvent = GdiInterop.GdiNative.nkSuiBGqG(System.IntPtr.Zero, (LongBool)(-1), (LongBool)(-1), "");

      try
      {
        uint written;
        bool started;
        if((int)(GdiInterop.GdiNative.GnDbiBnp6B( PortHandle, data, count, out written, ref overlapped )) != 0)
        {
          started = true;
        }
        else
        {
          started = Elrevia.Delphi.Units.System.GetLastError() == 997;
          if(started)
          {
            GdiInterop.GdiNative.Q8Pbnl8VkH( PortHandle, ref overlapped, out written, (LongBool)(-1) );
          }
        }
        if(!(started))
        {
          Result = 0;
          Elrevia.Delphi.Units.System.baf = null;
          return Result;
        }
        if(written == 0)
        {
          written = count;
        }
        Result = written;
      }
      finally
      {
        GdiInterop.GdiNative.inM1fTc2I(overlapped.hEvent);
      }

      return Result;
    }

    #region Active

    /// <summary>
    /// Reading checks the handle, not the thread state; writing runs SetActive with its retries.
    /// </summary>
    [Browsable(false)]
    public bool Active
    {
      [param: In]
      set
      {
        SetActive(value);
      }
      get
      {
        bool Result = IsPortOpen();
        return Result;
      }
    }

    #endregion

    #region Port

    [Browsable(false)]
    public int Port
    {
      [param: In]
      set
      {
        SetRetryCount(value);
      }
      get
      {
        int Result = PortNumber;
        return Result;
      }
    }

    #endregion

    #region BaudRate

    [Browsable(false)]
    public int BaudRate
    {
      [param: In]
      set
      {
        SetBaudRate(value);
      }
      get
      {
        int Result = CurrentBaud;
        return Result;
      }
    }

    #endregion

    #region GetDataReceivedHandler

    /// <summary>
    /// Synchronized on the instance, so the worker thread and callers read and replace
    /// ReceivedHandler one at a time.
    /// </summary>
    [MethodImpl(MethodImplOptions.Synchronized)]
    public bi.DataReceivedEventHandler GetDataReceivedHandler()
    {
      bi.DataReceivedEventHandler Result = ReceivedHandler;
      return Result;
    }

    #endregion

    #region SetDataReceivedHandler

    [MethodImpl(MethodImplOptions.Synchronized)]
    public void SetDataReceivedHandler(bi.DataReceivedEventHandler handler)
    {
      ReceivedHandler = handler;
    }

    #endregion

    #region DataReceived

    /// <summary>
    /// Holds one handler: add replaces any previous handler, and remove clears it only when given
    /// the current one.
    /// </summary>
    [Browsable(false)]
    public event bi.DataReceivedEventHandler DataReceived
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        SetDataReceivedHandler(value);
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        if(GetDataReceivedHandler() == value)
          SetDataReceivedHandler(null);
      }
    }

    #endregion

    #region SerialPortThreadMeta

    /// <summary>
    /// Class reference for SerialPortThread whose parent is taken from TThread.qu.ccw. Its static
    /// constructor creates Instance first and then forces the static initializer of
    /// SerialPortThread.
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class SerialPortThreadMeta : Elrevia.Vcl.TThread.qu
    {
      public static SerialPortThread.SerialPortThreadMeta Instance;

      public SerialPortThreadMeta()
      {
        FInstanceTypeHandle = typeof(SerialPortThread).TypeHandle;
        FClassParent = Elrevia.Vcl.TThread.qu.ccw;
      }

      static SerialPortThreadMeta()
      {
        Instance = new SerialPortThread.SerialPortThreadMeta();
        RuntimeHelpers.RunClassConstructor(typeof(SerialPortThread).TypeHandle);
      }

      #region CreateInstance

      /// <summary>
      /// Returns a default thread on port 1 at 4800 baud, with no port open.
      /// </summary>
      public virtual object CreateInstance()
      {
        object Result = new SerialPortThread();
        return Result;
      }

      #endregion
    }

    #endregion
  }
}
