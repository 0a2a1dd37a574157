namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the printers (TGIS_Printer, TGIS_PrinterPreview); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisPrinters
  {
  }
}
