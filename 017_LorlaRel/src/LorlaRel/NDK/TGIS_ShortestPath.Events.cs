#pragma warning disable 1591
namespace LorlaRel.NDK
{
  /// <summary>A link of the path found (TGIS_ShortestPath.Path).</summary>
  public delegate void TGIS_LinkEvent(object _sender, TGIS_LinkEventArgs _e);

  /// <summary>Asks the cost of a link both ways (TGIS_ShortestPath.LinkCost).</summary>
  public delegate void TGIS_LinkCostEvent(object _sender, TGIS_LinkCostEventArgs _e);

  /// <summary>Asks the type of a link (TGIS_ShortestPath.LinkType).</summary>
  public delegate void TGIS_LinkTypeEvent(object _sender, TGIS_LinkTypeEventArgs _e);
}
