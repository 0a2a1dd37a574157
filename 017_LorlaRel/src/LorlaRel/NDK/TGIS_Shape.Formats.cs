#pragma warning disable 1591

namespace LorlaRel.NDK
{
  public abstract partial class TGIS_Shape
  {
    /// <summary>
    ///   A new shape read from OGC well-known text (POINT, LINESTRING, POLYGON, MULTI..., by
    ///   GisLayerVector's WKT reader); it belongs to no layer.
    /// </summary>
    public TGIS_Shape CreateFromWKT(string _wkt)
    {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromWKT(_wkt, null, null, false, -1, null);
    }

    /// <summary>A new shape read from OGC well-known binary (a byte array); it belongs to no layer.</summary>
    public TGIS_Shape CreateFromWKB(object _wkb)
    {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromWKB(_wkb, null, null, false, -1, null);
    }

    /// <summary>A new shape read from the GDO geometry blob (a byte array); it belongs to no layer.</summary>
    public TGIS_Shape CreateFromGDO(object _gdo)
    {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromGDO(_gdo, null, null, false, -1, null);
    }

    /// <summary>
    ///   The geometry as a variant byte array, laid out as the SQL layers store it: the parts
    ///   buffer (none for a point), then the points.
    /// </summary>
    public void ExportToVAR(ref object _var)
    {
      byte[] parts = Parts;
      byte[] points = Points;
      int partsSize = parts == null ? 0 : PartsSize;
      int pointsSize = points == null ? 0 : PointsSize;
      byte[] buf = (byte[])Elrevia.Vcl.Units.Variants.VarArrayCreate(new int[] { 0, partsSize + pointsSize - 1 }, 17);
      if (partsSize > 0) System.Buffer.BlockCopy(parts, 0, buf, 0, partsSize);
      if (pointsSize > 0) System.Buffer.BlockCopy(points, 0, buf, partsSize, pointsSize);
      _var = buf;
    }
  }
}
