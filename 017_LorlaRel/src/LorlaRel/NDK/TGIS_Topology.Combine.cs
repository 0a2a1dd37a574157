namespace LorlaRel.NDK
{
  public partial class TGIS_Topology
  {
    /// <summary>
    ///   Union, intersection, difference or symmetrical difference of two polygons (null when
    ///   either is not a polygon or nothing results). With _fix the result goes through FixShape.
    /// </summary>
    public TGIS_Shape Combine(TGIS_Shape _shpA, TGIS_Shape _shpB, TGIS_TopologyCombineType _type, bool _fix)
    {
      TGIS_ShapePolygon a = _shpA as TGIS_ShapePolygon, b = _shpB as TGIS_ShapePolygon;
      if (a == null || b == null)
        return null;
      TGIS_Shape result = CombinePolygons(a, b, _type);
      if (_fix && result != null)
        result = FixShape(result, false);
      return result;
    }
  }
}
