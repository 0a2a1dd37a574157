using System;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>What readPolyline gathers of a POLYLINE entity before its shape is made.</summary>
  internal static class PolylineEntity
  {
    internal struct ajh
    {
      /// <summary>Extrusion direction (codes 210/220/230).</summary>
      public TGIS_Point3D fet;
      /// <summary>Polyline flags (code 70): 16 a polygon mesh, 64 a polyface mesh.</summary>
      public int UinnsNh0Z;
      /// <summary>Handle (code 5).</summary>
      public string qKtPQjW3t;
      /// <summary>Layer name (code 8).</summary>
      public string rCvc1934k;
      /// <summary>Colour number (code 62).</summary>
      public int h7KEeSqJR;
      /// <summary>Elevation (code 30).</summary>
      public double svVI2urqM;
      /// <summary>Line type name (code 6).</summary>
      public string aaS64n3fu;
      /// <summary>Line weight (code 370).</summary>
      public string feu;
    }
  }

  /// <summary>What readLwPolyline gathers of an LWPOLYLINE entity.</summary>
  internal static class LwPolylineEntity
  {
    internal struct Values
    {
      /// <summary>Flags (code 70): 1 a closed polyline.</summary>
      public int fdx;
      /// <summary>Vertices read so far.</summary>
      public int UinnsNh0Z;
      public string qKtPQjW3t;
      public string rCvc1934k;
      public int h7KEeSqJR;
      public double svVI2urqM;
      public string aaS64n3fu;
      /// <summary>Line weight (code 370).</summary>
      public string fdy;
    }
  }

  /// <summary>What readFlatPolyline gathers of an MPOLYGON entity.</summary>
  internal static class MPolygonEntity
  {
    internal struct Values
    {
      /// <summary>Handle (code 5).</summary>
      public string fbx;
      /// <summary>Layer name (code 8).</summary>
      public string UinnsNh0Z;
      /// <summary>Colour number (code 62).</summary>
      public int rCvc1934k;
      public int qKtPQjW3t;
      /// <summary>Line type name (code 6).</summary>
      public string svVI2urqM;
      /// <summary>Line weight (code 370).</summary>
      public string h7KEeSqJR;
    }
  }

  public partial class TGIS_LayerDXF
  {
    /// <summary>
    ///   Makes the entity's shape once (later calls keep it): type, handle, layer, colour,
    ///   elevation, line type and weight as the entity readers set them on their own shapes.
    /// </summary>
    private void startEntityShape( TGIS_ShapeType _type, string _kind, string _handle,
                                   string _layer, int _color, string _lineType,
                                   string _lineWeight, bool _addPart )
    {
      if ( currentShape != null ) return;
      currentShape = CreateShape( _type );
      currentShape.Lock( TGIS_Lock.gisLockProjection );
      if ( _addPart ) currentShape.AddPart();
      currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBUAFkAUABFAA==" ), _kind );
      if ( !String.IsNullOrEmpty( _handle ) )
        currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBIAEEATgBEAEwARQA=" ), _handle );
      if ( !String.IsNullOrEmpty( _layer ) ) {
        currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBMAEEAWQBFAFIA" ),
                               GisDefs.ConvertStr2StrCP( _layer, CodePage, OutCodePage ) );
        currentShape.IsHidden = ShouldHide( _layer );
        ApplyColor( _layer, 0 );
      }
      if ( _color != 0 ) {
        currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBDAE8ATABPAFIA" ), _color );
        ApplyColor( "", _color );
      }
      if ( !String.IsNullOrEmpty( _lineType ) ) ApplyLineStyle( _lineType );
      if ( !String.IsNullOrEmpty( _lineWeight ) ) ApplyLineWidth( _lineWeight );
    }

    /// <summary>POLYLINE: a polyface mesh is a polygon, anything else an arc; parts are added by the caller.</summary>
    internal static void pI2fcgoq2( ref PolylineEntity.ajh _frame, TGIS_LayerDXF _layer )
    {
      if ( _layer.currentShape != null ) return;
      _layer.startEntityShape(
        ( _frame.UinnsNh0Z & 64 ) != 0 ? TGIS_ShapeType.gisShapeTypePolygon : TGIS_ShapeType.gisShapeTypeArc,
        TextHelpers.DecodeBase64Unicode( "UABPAEwAWQBMAEkATgBFAA==" ),
        _frame.qKtPQjW3t, _frame.rCvc1934k, _frame.h7KEeSqJR, _frame.aaS64n3fu, _frame.feu, false );
      _layer.currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA=" ),
                                    _frame.svVI2urqM );
    }

    /// <summary>LWPOLYLINE: an arc with its one part.</summary>
    internal static void RHs9NUDHS( ref LwPolylineEntity.Values _frame, TGIS_LayerDXF _layer )
    {
      if ( _layer.currentShape != null ) return;
      _layer.startEntityShape( TGIS_ShapeType.gisShapeTypeArc,
        TextHelpers.DecodeBase64Unicode( "TABXAFAATwBMAFkATABJAE4ARQA=" ),
        _frame.qKtPQjW3t, _frame.rCvc1934k, _frame.h7KEeSqJR, _frame.aaS64n3fu, _frame.fdy, true );
      _layer.currentShape.SetField( TextHelpers.DecodeBase64Unicode( "RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA=" ),
                                    _frame.svVI2urqM );
    }

    /// <summary>MPOLYGON: a polygon with its one part.</summary>
    internal static void kaZCheWLr( ref MPolygonEntity.Values _frame, TGIS_LayerDXF _layer )
    {
      _layer.startEntityShape( TGIS_ShapeType.gisShapeTypePolygon,
        TextHelpers.DecodeBase64Unicode( "TQBQAE8ATABZAEcATwBOAA==" ),
        _frame.fbx, _frame.UinnsNh0Z, _frame.rCvc1934k, _frame.svVI2urqM, _frame.h7KEeSqJR, true );
    }

    /// <summary>
    ///   Adds to the current shape a uniform cubic B-spline over the (already transformed)
    ///   control points, sampled at _count points and clamped to the first and last of them.
    /// </summary>
    internal static void BDiDwynRp( TGIS_LayerDXF _layer, TGIS_Point3D[] _points, int _count )
    {
      int n = ( _points != null ) ? _points.Length : 0;
      if ( n == 0 ) return;
      if ( n < 3 || _count < 2 ) {
        for ( int i = 0; i < n; i++ ) _layer.currentShape.AddPoint3D( _points[i] );
        return;
      }
      // The end points are repeated so that the curve starts and ends on them.
      TGIS_Point3D[] ctl = new TGIS_Point3D[n + 4];
      ctl[0] = _points[0]; ctl[1] = _points[0];
      Array.Copy( _points, 0, ctl, 2, n );
      ctl[n + 2] = _points[n - 1]; ctl[n + 3] = _points[n - 1];
      int spans = n + 1;
      for ( int k = 0; k < _count; k++ ) {
        double u = ( double )k * spans / ( _count - 1 );
        int s = Math.Min( ( int )Math.Floor( u ), spans - 1 );
        double t = u - s, t2 = t * t, t3 = t2 * t, mt = 1 - t;
        double b0 = mt * mt * mt / 6;
        double b1 = ( 3 * t3 - 6 * t2 + 4 ) / 6;
        double b2 = ( -3 * t3 + 3 * t2 + 3 * t + 1 ) / 6;
        double b3 = t3 / 6;
        TGIS_Point3D p = default( TGIS_Point3D );
        p.X = b0 * ctl[s].X + b1 * ctl[s + 1].X + b2 * ctl[s + 2].X + b3 * ctl[s + 3].X;
        p.Y = b0 * ctl[s].Y + b1 * ctl[s + 1].Y + b2 * ctl[s + 2].Y + b3 * ctl[s + 3].Y;
        p.Z = b0 * ctl[s].Z + b1 * ctl[s + 1].Z + b2 * ctl[s + 2].Z + b3 * ctl[s + 3].Z;
        _layer.currentShape.AddPoint3D( p );
      }
    }
  }
}
