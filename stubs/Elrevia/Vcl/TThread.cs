// Stand-in for the Delphi VCL runtime: the Classes unit's TThread (Elrevia.Vcl), written from the
// kernel's callers. Execute runs on a CLR thread through the kernel's own Threads.ThreadRunner.
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public abstract class TThread : Elrevia.Delphi.TObject
  {
    internal System.Threading.Thread FThread;
    internal volatile bool FTerminated;
    internal bool FStarted;
    /// <summary>FreeOnTerminate: the runner frees the thread object when Execute ends.</summary>
    internal bool wyPNoM6WW;
    /// <summary>Finished: set by the runner after DoTerminate.</summary>
    internal volatile bool ZuWLKRihq;
    /// <summary>FatalException: what Execute raised, kept for the owner.</summary>
    internal Exception jKTT7bPDn;
    protected internal bool Disposed_;

    public TNotifyEvent OnTerminate;

    static TThread()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    /// <summary>Unless CreateSuspended, the thread starts running Execute at once.</summary>
    protected TThread(bool CreateSuspended)
    {
      Threads.ThreadRunner Runner = (Threads.ThreadRunner)Threads.ThreadRunner.ThreadRunnerMeta.Instance.CreateInstance(this);
      FThread = new System.Threading.Thread(Runner.Run);
      FThread.IsBackground = true;
      if (!CreateSuspended) Start();
    }

    protected internal abstract void Execute();

    public bool Terminated { get { return FTerminated; } }
    public bool Finished { get { return ZuWLKRihq; } }
    public bool FreeOnTerminate { get { return wyPNoM6WW; } set { wyPNoM6WW = value; } }
    public Exception FatalException { get { return jKTT7bPDn; } }
    public int ThreadID { get { return FThread.ManagedThreadId; } }

    public void Start()
    {
      if (FStarted) return;
      FStarted = true;
      FThread.Start();
    }

    public void Resume() { Start(); }

    /// <summary>Asks Execute to stop: it reads Terminated and returns.</summary>
    public void Terminate() { FTerminated = true; }

    public int WaitFor()
    {
      if (FStarted && FThread != System.Threading.Thread.CurrentThread) FThread.Join();
      return 0;
    }

    /// <summary>Runs OnTerminate on the thread that ran Execute.</summary>
    protected internal virtual void DoTerminate()
    {
      if (OnTerminate != null) OnTerminate(this);
    }

    /// <summary>A running thread is told to terminate and waited for before the object goes.</summary>
    public override void Dispose()
    {
      if (Disposed_) return;
      Disposed_ = true;
      if (FStarted && !ZuWLKRihq)
      {
        Terminate();
        WaitFor();
      }
    }

    [CLSCompliant(false)]
    [ComVisible(false)]
    public class qu : Elrevia.Delphi.ClassRef
    {
      public static TThread.qu ccw;
      public qu() { FInstanceTypeHandle = typeof(TThread).TypeHandle; }
      static qu() { ccw = new TThread.qu(); }
    }
  }
}
