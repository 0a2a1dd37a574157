using System;
using LorlaRel.NDK.Units;
using ShapeModels;

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerDXF
  {
    /// <summary>What WriteShape hands the entity writers: the file, the shape and its DXF layer name.</summary>
    internal struct ExportContext
    {
      public Elrevia.Delphi.Text Writer;
      public TGIS_Shape Shape;
      public string LayerName;
    }

    /// <summary>The codes every entity reader takes alike, until its shape is made.</summary>
    private struct EntityHead
    {
      /// <summary>The entity's name (the code 0 value that started it).</summary>
      public string Kind;
      public TGIS_ShapeType Type;
      public string Handle, Layer, LineType, LineWeight;
      public int Color;
      /// <summary>Extrusion direction (codes 210/220/230).</summary>
      public TGIS_Point3D Normal;
      /// <summary>The entity's layer is hidden: its codes are read, no shape is made.</summary>
      public bool Skip;
    }

    /// <summary>A layer's flag, as GetLayerFlag reads it.</summary>
    internal bool this[ string _l ]
    {
      get { return GetLayerFlag( _l ); }
    }

    /// <summary>
    ///   Starts an entity on its code 0 token and reads the next token; false when that token
    ///   names a layer that MarkVisited rejects (the entity is then left to the caller's loop).
    /// </summary>
    private bool beginEntity( out EntityHead _head, TGIS_ShapeType _type )
    {
      _head = default( EntityHead );
      _head.Kind = currentValue;
      _head.Type = _type;
      _head.Normal = GisDefs.GisPoint3D( 0, 0, 1, 0 );
      currentShape = null;
      ReadToken();
      return !IsTokenCode( 8, "" ) || MarkVisited( currentValue );
    }

    /// <summary>Takes a shared code (handle, layer, colour, line type and weight, extrusion, attributes); false for others.</summary>
    private bool readHeadCode( ref EntityHead _head )
    {
      if ( IsTokenCode( 5, "" ) ) _head.Handle = currentValue;
      else if ( IsTokenCode( 8, "" ) ) {
        _head.Layer = currentValue;
        if ( !MarkVisited( currentValue ) ) _head.Skip = true;
      }
      else if ( IsTokenCode( 62, "" ) ) _head.Color = Elrevia.Vcl.Units.SysUtils.StrToInt( currentValue );
      else if ( IsTokenCode( 6, "" ) ) _head.LineType = currentValue;
      else if ( IsTokenCode( 370, "" ) ) _head.LineWeight = currentValue;
      else if ( IsTokenCode( 210, "" ) ) _head.Normal.X = GisDefs.DotStrToFloat( currentValue );
      else if ( IsTokenCode( 220, "" ) ) _head.Normal.Y = GisDefs.DotStrToFloat( currentValue );
      else if ( IsTokenCode( 230, "" ) ) _head.Normal.Z = GisDefs.DotStrToFloat( currentValue );
      else if ( IsTokenCode( 1001, TextHelpers.DecodeBase64Unicode( "QQBEAEUA" ) ) ) {
        // Extended data comes last in an entity, so its shape can be made here.
        if ( !_head.Skip ) {
          startHead( ref _head );
          ReadAttributeField();
        }
      }
      else return false;
      return true;
    }

    private void startHead( ref EntityHead _head )
    {
      startEntityShape( _head.Type, _head.Kind, _head.Handle, _head.Layer, _head.Color,
                        _head.LineType, _head.LineWeight, true );
    }

    /// <summary>
    ///   Makes the entity's shape with its one part once its codes are read, sets its elevation
    ///   and the transform its points go through (_ocs: the points are in the entity's own
    ///   coordinate system, given by its extrusion; else in world coordinates); false when the
    ///   entity's layer is hidden.
    /// </summary>
    private bool endEntity( ref EntityHead _head, bool _ocs, double _elevation )
    {
      if ( _head.Skip ) return false;
      startHead( ref _head );
      currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA=" ), _elevation );
      SetExtrusionTransform( _ocs ? _head.Normal : GisDefs.GisPoint3D( 0, 0, 1, 0 ) );
      return true;
    }

    /// <summary>Reads X, Y or Z of the point whose X code is given (then Y is _code + 10, Z _code + 20); false for other codes.</summary>
    private bool readCoordinate( int _code, ref TGIS_Point3D _ptg )
    {
      if ( IsTokenCode( _code, "" ) ) _ptg.X = GisDefs.DotStrToFloat( currentValue );
      else if ( IsTokenCode( _code + 10, "" ) ) _ptg.Y = GisDefs.DotStrToFloat( currentValue );
      else if ( IsTokenCode( _code + 20, "" ) ) _ptg.Z = GisDefs.DotStrToFloat( currentValue );
      else return false;
      return true;
    }

    /// <summary>The counterclockwise sweep from _start to _end, in (0, _full]: equal angles give a whole turn.</summary>
    private static double arcSweep( double _start, double _end, double _full )
    {
      double sweep = _end - _start;
      sweep -= Math.Floor( sweep / _full ) * _full;
      return sweep <= 0 ? _full : sweep;
    }

    /// <summary>
    ///   Adds to the current shape the elliptic arc centre + cos(t) major + sin(t) minor, t from
    ///   _start over _sweep radians, in steps no longer than AddArcSegments takes for a circle of
    ///   the major radius (pi / max(6, radius / 2)).
    /// </summary>
    private void addEllipseSegments( TGIS_Point3D _center, TGIS_Point3D _major, TGIS_Point3D _minor,
                                     double _start, double _sweep )
    {
      double radius = Math.Sqrt( _major.X * _major.X + _major.Y * _major.Y + _major.Z * _major.Z );
      double step = Math.PI / Math.Max( 6.0, radius / 2.0 );
      int count = Math.Max( 1, ( int )Math.Ceiling( Math.Abs( _sweep ) / step ) );
      for ( int k = 0; k <= count; k++ ) {
        double t = _start + _sweep * k / count, c = Math.Cos( t ), s = Math.Sin( t );
        currentShape.AddPoint3D( TransformPoint( GisDefs.GisPoint3D(
          _center.X + c * _major.X + s * _minor.X,
          _center.Y + c * _major.Y + s * _minor.Y,
          _center.Z + c * _major.Z + s * _minor.Z, 0 ) ) );
      }
    }

    /// <summary>POINT: a point shape at code 10 (world coordinates).</summary>
    internal void ReadPoint()
    {
      EntityHead head;
      TGIS_Point3D ptg = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypePoint ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( !readHeadCode( ref head ) ) readCoordinate( 10, ref ptg );
        ReadToken();
      }
      if ( !endEntity( ref head, false, ptg.Z ) ) return;
      currentShape.AddPoint3D( TransformPoint( ptg ) );
      currentShape.Unlock();
    }

    /// <summary>
    ///   TEXT, MTEXT and ATTRIB: a point shape at the insertion point with the text (MTEXT's code
    ///   3 chunks, then code 1), its height (40) and angle (50, degrees) in the label fields.
    /// </summary>
    internal void ReadText()
    {
      EntityHead head;
      TGIS_Point3D ptg = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      string text = "", height = "", angle = "";
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypePoint ) ) return;
      // MTEXT is placed in world coordinates, TEXT and ATTRIB in their own.
      bool mtext = String.CompareOrdinal( head.Kind, TextHelpers.DecodeBase64Unicode( "TQBUAEUAWABUAA==" ) ) == 0;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( readHeadCode( ref head ) || readCoordinate( 10, ref ptg ) ) { }
        else if ( IsTokenCode( 1, "" ) || IsTokenCode( 3, "" ) ) text += currentValue;
        else if ( IsTokenCode( 40, "" ) ) height = currentValue;
        else if ( IsTokenCode( 50, "" ) ) angle = currentValue;
        ReadToken();
      }
      if ( !endEntity( ref head, !mtext, ptg.Z ) ) return;
      currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBMAEEAQgBFAEwA" ),
                             GisDefs.ConvertStr2StrCP( text, CodePage, OutCodePage ) );
      if ( height != "" )
        currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBMAEEAQgBFAEwAXwBIAEUASQBHAEgAVAA=" ),
                               GisDefs.DotStrToFloat( height ) );
      if ( angle != "" )
        currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBMAEEAQgBFAEwAXwBBAE4ARwBMAEUA" ),
                               GisDefs.DotStrToFloat( angle ) );
      currentShape.AddPoint3D( TransformPoint( ptg ) );
      currentShape.Unlock();
    }

    /// <summary>LINE: an arc shape from code 10 to code 11 (world coordinates).</summary>
    internal void ReadLineEntity()
    {
      EntityHead head;
      TGIS_Point3D ptStart = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      TGIS_Point3D ptEnd = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypeArc ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( !readHeadCode( ref head ) && !readCoordinate( 10, ref ptStart ) ) readCoordinate( 11, ref ptEnd );
        ReadToken();
      }
      if ( !endEntity( ref head, false, ptStart.Z ) ) return;
      currentShape.AddPoint3D( TransformPoint( ptStart ) );
      currentShape.AddPoint3D( TransformPoint( ptEnd ) );
      currentShape.Unlock();
    }

    /// <summary>ARC: centre 10, radius 40, counterclockwise from angle 50 to 51 (degrees), sampled by AddArcSegments.</summary>
    internal void ReadArc()
    {
      EntityHead head;
      TGIS_Point3D center = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      double radius = 0, startAngle = 0, endAngle = 360;
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypeArc ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( readHeadCode( ref head ) || readCoordinate( 10, ref center ) ) { }
        else if ( IsTokenCode( 40, "" ) ) radius = GisDefs.DotStrToFloat( currentValue );
        else if ( IsTokenCode( 50, "" ) ) startAngle = GisDefs.DotStrToFloat( currentValue );
        else if ( IsTokenCode( 51, "" ) ) endAngle = GisDefs.DotStrToFloat( currentValue );
        ReadToken();
      }
      if ( !endEntity( ref head, true, center.Z ) ) return;
      AddArcSegments( center, radius, radius, startAngle * Math.PI / 180,
                      arcSweep( startAngle, endAngle, 360 ) * Math.PI / 180 );
      currentShape.Unlock();
    }

    /// <summary>CIRCLE: centre 10, radius 40, a closed arc shape sampled by AddArcSegments.</summary>
    internal void ReadCircle()
    {
      EntityHead head;
      TGIS_Point3D center = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      double radius = 0;
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypeArc ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( readHeadCode( ref head ) || readCoordinate( 10, ref center ) ) { }
        else if ( IsTokenCode( 40, "" ) ) radius = GisDefs.DotStrToFloat( currentValue );
        ReadToken();
      }
      if ( !endEntity( ref head, true, center.Z ) ) return;
      AddArcSegments( center, radius, radius, 0, 2 * Math.PI );
      currentShape.Unlock();
    }

    /// <summary>
    ///   ELLIPSE (world coordinates): centre 10, major axis end 11 (from the centre), minor to
    ///   major ratio 40, from parameter 41 to 42 (radians); the minor axis is the extrusion
    ///   crossed with the major axis.
    /// </summary>
    internal void ReadEllipse()
    {
      EntityHead head;
      TGIS_Point3D center = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      TGIS_Point3D major = GisDefs.GisPoint3D( 1, 0, 0, 0 );
      double ratio = 1, startParam = 0, endParam = 2 * Math.PI;
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypeArc ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( readHeadCode( ref head ) || readCoordinate( 10, ref center ) || readCoordinate( 11, ref major ) ) { }
        else if ( IsTokenCode( 40, "" ) ) ratio = GisDefs.DotStrToFloat( currentValue );
        else if ( IsTokenCode( 41, "" ) ) startParam = GisDefs.DotStrToFloat( currentValue );
        else if ( IsTokenCode( 42, "" ) ) endParam = GisDefs.DotStrToFloat( currentValue );
        ReadToken();
      }
      if ( !endEntity( ref head, false, center.Z ) ) return;
      double length = Math.Sqrt( major.X * major.X + major.Y * major.Y + major.Z * major.Z ) * ratio;
      TGIS_Point3D minor = GisDefs.GisNormalizePoint3D( GisDefs.GisCrossProduct( head.Normal, major ) );
      minor.X *= length; minor.Y *= length; minor.Z *= length;
      addEllipseSegments( center, major, minor, startParam, arcSweep( startParam, endParam, 2 * Math.PI ) );
      currentShape.Unlock();
    }

    /// <summary>MLINE (world coordinates): an arc shape through its vertices (code 11), closed when flag 2 of code 71 is set.</summary>
    internal void ReadMLineType()
    {
      EntityHead head;
      TGIS_Point3D ptStart = GisDefs.GisPoint3D( 0, 0, 0, 0 );
      TGIS_Point3D[] points = new TGIS_Point3D[0];
      int flags = 0;
      if ( !beginEntity( out head, TGIS_ShapeType.gisShapeTypeArc ) ) return;
      while ( !EndOfFile && !IsTokenCode( 0, "" ) ) {
        if ( readHeadCode( ref head ) || readCoordinate( 10, ref ptStart ) ) { }
        else if ( IsTokenCode( 71, "" ) ) flags = Elrevia.Vcl.Units.SysUtils.StrToInt( currentValue );
        else if ( IsTokenCode( 11, "" ) ) {
          Array.Resize( ref points, points.Length + 1 );
          points[points.Length - 1].X = GisDefs.DotStrToFloat( currentValue );
        }
        else if ( IsTokenCode( 21, "" ) && points.Length > 0 )
          points[points.Length - 1].Y = GisDefs.DotStrToFloat( currentValue );
        else if ( IsTokenCode( 31, "" ) && points.Length > 0 )
          points[points.Length - 1].Z = GisDefs.DotStrToFloat( currentValue );
        ReadToken();
      }
      if ( !endEntity( ref head, false, ptStart.Z ) ) return;
      for ( int i = 0; i < points.Length; i++ ) currentShape.AddPoint3D( TransformPoint( points[i] ) );
      if ( ( flags & 2 ) != 0 && points.Length > 0 ) currentShape.AddPoint3D( TransformPoint( points[0] ) );
      currentShape.Unlock();
    }

    /// <summary>HATCH: makes its shape (once) when its first boundary path starts.</summary>
    internal static void AddHatchShape( ref ShapeRecord _state, TGIS_LayerDXF _layer, TGIS_ShapeType _type )
    {
      _layer.startEntityShape( _type, TextHelpers.DecodeBase64Unicode( "SABBAFQAQwBIAA==" ), _state.Id,
                               _state.LayerName, _state.Type, _state.Layer, _state.Description, false );
    }

    /// <summary>
    ///   Adds the boundary path ReadHatch gathered in _state as a new part of the hatch's shape,
    ///   then clears the path for the next one. A polyline path (IsVisible) is its vertices with
    ///   their bulges (M); an edge path is its line edges (starts in Vertices, ends in Parts), then
    ///   the circular arc (PartCount 2: centre Origin, radius Zoom, angles Rotation to Elevation in
    ///   degrees) or the elliptic arc (PartCount 3: centre MaxCorner, major axis end MinCorner,
    ///   ratio Zoom) it ended with. _close repeats the first vertex.
    /// </summary>
    internal static void AddEntityGeometry( ref ShapeRecord _state, TGIS_LayerDXF _layer, bool _close )
    {
      TGIS_Shape shape = _layer.currentShape;
      TGIS_Point3D[] vertices = _state.Vertices;
      int count = ( vertices != null ) ? vertices.Length : 0;
      shape.AddPart();
      if ( _state.IsVisible ) {
        for ( int i = 0; i < count; i++ ) {
          if ( vertices[i].M != 0.0 && ( i + 1 < count || _close ) )
            _layer.AddArc( vertices[i], vertices[( i + 1 ) % count] );
          else
            shape.AddPoint3D( _layer.TransformPoint( vertices[i] ) );
        }
      }
      else {
        TGIS_Point3D[] ends = _state.Parts;
        for ( int i = 0; i < count; i++ ) {
          shape.AddPoint3D( _layer.TransformPoint( vertices[i] ) );
          if ( ends != null && i < ends.Length ) shape.AddPoint3D( _layer.TransformPoint( ends[i] ) );
        }
        double start = _state.Rotation * Math.PI / 180;
        double sweep = arcSweep( _state.Rotation, _state.Elevation, 360 ) * Math.PI / 180;
        if ( _state.PartCount == 2 )
          _layer.AddArcSegments( _state.Origin, _state.Zoom, _state.Zoom, start, sweep );
        else if ( _state.PartCount == 3 ) {
          TGIS_Point3D major = _state.MinCorner;
          TGIS_Point3D minor = GisDefs.GisPoint3D( -major.Y * _state.Zoom, major.X * _state.Zoom, 0, 0 );
          _layer.addEllipseSegments( _state.MaxCorner, major, minor, start, sweep );
        }
      }
      if ( _close && count > 0 ) shape.AddPoint3D( _layer.TransformPoint( vertices[0] ) );
      _state.Vertices = null;
      _state.Parts = null;
      _state.PartCount = -1;
    }
  }
}
