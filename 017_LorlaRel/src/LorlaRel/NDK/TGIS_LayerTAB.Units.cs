namespace LorlaRel.NDK
{
  // Units of the coordinates the TAB and DEM files give; each reader sets them from its header.
  public partial class TGIS_LayerTAB
  {
    private readonly TGIS_Units units = new TGIS_Units(TGIS_UnitsType.gisUnitsTypeMeter, 0);

    /// <summary>Units of the layer's coordinates (read from the MAP file header).</summary>
    public TGIS_Units Units { get { return units; } }
  }

  public partial class TGIS_LayerDEM
  {
    private readonly TGIS_Units units = new TGIS_Units(TGIS_UnitsType.gisUnitsTypeMeter, 0);

    /// <summary>Units of the layer's ground coordinates (read from the DEM header).</summary>
    public TGIS_Units Units { get { return units; } }
  }
}
