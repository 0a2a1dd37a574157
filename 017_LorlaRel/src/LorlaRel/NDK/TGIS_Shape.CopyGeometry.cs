namespace LorlaRel.NDK
{
  public abstract partial class TGIS_Shape
  {
    /// <summary>Appends every part of _source, with its 3D points, to this shape.</summary>
    public void CopyGeometry( TGIS_Shape _source )
    {
      if ( _source == null ) return;
      for ( int part = 0; part < _source.GetNumParts(); part++ ) {
        AddPart();
        for ( int pos = 0; pos < _source.GetPartSize( part ); pos++ )
          AddPoint3D( _source.GetPoint3D( part, pos ) );
      }
    }
  }
}
