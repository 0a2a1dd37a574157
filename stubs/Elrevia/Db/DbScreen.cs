// Stand-in for the Delphi VCL runtime's DB unit (Elrevia.Vcl): the screen and application that
// datasets reach through Db.DBScreen and Db.DBApplication, written from their callers and from
// the kernel's implementation of both (App.Screens.ScreenApplication).
namespace Elrevia.Vcl
{
  public interface IDBScreen
  {
    TDBScreenCursor GetCursor();
    void SetCursor([System.Runtime.InteropServices.In] TDBScreenCursor cursor);
  }

  public interface IDBApplication
  {
    string GetTitle();
    void SetTitle([System.Runtime.InteropServices.In] string title);
    void ProcessMessages();
  }
}
