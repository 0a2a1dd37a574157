// Stand-in for the Remote Data Services types that TRDSConnection (ADODB unit) uses, written from its
// calls: the DataSpace object's interface (server objects created by program id and machine) and the
// request record handed to the server's query. The DataSpace COM class is created through
// ComObj.CreateComObject, which fails with a managed error where there is no COM (Mono); the interface
// carries no COM identity here, so no COM object is reached through it (see the README).
namespace Elrevia.Vcl
{
  public interface IDataspace
  {
    /// <summary>Creates the server object of a program id on a machine (or web server).</summary>
    [return: OleVariant]
    object CreateObject([System.Runtime.InteropServices.In] string bstrProgid, [System.Runtime.InteropServices.In] string bstrConnection);

    int InternetTimeout { get; set; }
  }

  public sealed class ah
  {
    /// <summary>A recordset request: the connection string and the command text sent to the server.</summary>
    public struct RecordsetRequest
    {
      public string o7yn25EnX;
      public string i2ObgHMb2;
    }
  }
}
