// Stand-in for the ADO type library's ObjectStateEnum (the State of a connection or recordset),
// written from its callers (TGIS_PixelStore tests whether its recordset and connection are closed).
// The constants are ints, as the interfaces' State answers them.
namespace Elrevia.Vcl.ADODB
{
  public static class ObjectStateEnum
  {
    public const int adStateClosed = 0;
  }
}
