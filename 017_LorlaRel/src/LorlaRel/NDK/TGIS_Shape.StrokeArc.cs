namespace LorlaRel.NDK
{
  public abstract partial class TGIS_Shape
  {
    /// <summary>
    ///   Adds to the current part the points of an elliptic arc: centre _center, radii _radiusA
    ///   (x) and _radiusB (y), from angle _start to _stop (radians), the ellipse turned by
    ///   _rotation; _segments points make a full circle.
    /// </summary>
    public void StrokeArc( TGIS_Point3D _center, double _radiusA, double _radiusB,
                           double _start, double _stop, double _rotation, int _segments = 360 )
    {
      double sweep = _stop - _start;
      if ( _segments < 1 ) _segments = 1;
      int count = (int)System.Math.Ceiling( System.Math.Abs( sweep ) / ( 2 * System.Math.PI ) * _segments );
      if ( count < 1 ) count = 1;
      double cosRot = System.Math.Cos( _rotation );
      double sinRot = System.Math.Sin( _rotation );
      for ( int i = 0; i <= count; i++ ) {
        double angle = _start + sweep * i / count;
        double x = _radiusA * System.Math.Cos( angle );
        double y = _radiusB * System.Math.Sin( angle );
        AddPoint3D( LorlaRel.NDK.Units.GisDefs.GisPoint3D( _center.X + x * cosRot - y * sinRot,
                                                           _center.Y + x * sinRot + y * cosRot,
                                                           _center.Z, _center.M ) );
      }
    }
  }
}
