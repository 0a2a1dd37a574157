namespace LorlaRel.NDK
{
  public abstract partial class TGIS_Shape
  {
    /// <summary>The last point of the last part.</summary>
    public TGIS_Point GetLastPoint()
    {
      int part = GetNumParts() - 1;
      return GetPoint(part, GetPartSize(part) - 1);
    }

    /// <summary>Flashes the shape four times, 100 ms apart.</summary>
    public void Flash() { Flash(4, 100); }

    /// <summary>Deletes the shape from its layer (see TGIS_LayerVector.Delete).</summary>
    public void Delete() { if (FLayer != null) FLayer.Delete(FUid); }

    /// <summary>The shape's whole extent in map units (the same as BoundingBox).</summary>
    public TGIS_Extent BoundingBoxFull { get { return getBoundingBoxFull(); } }

    /// <summary>
    ///   Moves the shape so that the centre of its extent lands on _ptg (map units). When a shape
    ///   of _layer other than this one lies within _prec of _ptg, the centre snaps to its nearest
    ///   point within _prec.
    /// </summary>
    public void SetPosition(TGIS_Point _ptg, TGIS_LayerVector _layer, double _prec)
    {
      TGIS_Point target = _ptg;
      TGIS_Shape near = _layer == null ? null : _layer.Locate(_ptg, _prec);
      if (near != null && !(near.Layer == FLayer && near.Uid == FUid))
      {
        double best = _prec;
        for (int part = 0; part < near.GetNumParts(); part++)
          for (int i = 0; i < near.GetPartSize(part); i++)
          {
            TGIS_Point v = near.GetPoint(part, i);
            double d = Units.GisDefs.GisPoint2Point(v, _ptg);
            if (d <= best) { best = d; target = v; }
          }
      }
      TGIS_Point centre = Units.GisDefs.GisCenterPoint(ProjectedExtent);
      double dx = target.X - centre.X, dy = target.Y - centre.Y;
      unmapGeometry();
      for (int part = 0; part < GetNumParts(); part++)
        for (int i = 0; i < GetPartSize(part); i++)
        {
          TGIS_Point p = GetPoint(part, i);
          p = Units.GisDefs.GisPoint(p.X + dx, p.Y + dy);
          setPoint(part, i, ((byte)FLockLevel < 2 && FLayer != null) ? FLayer.Unproject(p) : p);
        }
      touchLayer();
    }
  }
}
