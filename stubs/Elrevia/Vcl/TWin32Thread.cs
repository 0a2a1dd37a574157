// Stand-in for the Delphi VCL runtime: the Win32 flavour of the Classes unit's TThread (Elrevia.Vcl),
// written from its one caller (App.Workers.WorkerThread), which records the native id of the thread
// that runs it.
namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public abstract class TWin32Thread : TThread
  {
    /// <summary>Native id of the thread running Execute, set by the runner when it starts.</summary>
    public int ThreadId;

    protected TWin32Thread(bool CreateSuspended) : base(CreateSuspended)
    {
    }
  }
}
