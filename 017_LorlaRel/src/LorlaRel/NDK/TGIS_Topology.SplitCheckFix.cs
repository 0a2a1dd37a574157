/*
 * Splits an arc, polygon or multipoint shape by a cutting arc, and checks, repairs and thins shape
 * geometry. SplitByArc wraps SplitByArcInternal, which builds a FirstGraph for the target polygon
 * (for a multipoint, its extent rectangle) and a ClipGraph for the cutter, then intersects,
 * overlays and merges them. It walks the merged arcs into rings, turns negative-area rings into
 * result polygons and attaches positive-area rings to the polygons that contain them.
 * CurrentShape, SecondShape, FirstGraph, ClipGraph, Chains and Overlap are instance state shared
 * with the helpers, so each step relies on the ones before it having set them. CheckShape and
 * FixShape go through FixShapeEx, which rebuilds a shape through a PolygonTopology and reports
 * whether it changed; PartStatus reuses FirstGraph across calls for one polygon, and ClearShape
 * drops near-collinear and near-duplicate vertices.
 */
using System;
using System.Collections;
using LorlaRel.NDK.Units;
using Gis.Topology;
using App.Geometry;
using Links;
using Objects;

namespace LorlaRel.NDK
{
  public partial class TGIS_Topology : IDisposable
  {

    /// <summary>
    /// Split shape by arc.
    /// </summary>
    /// <param name="_shape">
    /// polygon to be split
    /// </param>
    /// <param name="_arc">
    /// arc
    /// </param>
    /// <param name="_fixshape">
    /// if false input shape will be fixed before use this function (default: false)
    /// </param>
    /// <returns>
    /// shapes list (ArrayList) with split shapes
    /// </returns>
    public ArrayList SplitByArc(
       TGIS_Shape              _shape,
       TGIS_ShapeArc           _arc,
       bool                    _fixshape = false
    )
    {
      // Stays null when the internal split leaves no Result, for example when the arc's first part
      // has fewer than two points, so callers get null rather than an empty list.
      ArrayList      _ls    = null ;

      // The context carries the input shape and arc into SplitByArcInternal and its helpers, holds
      // the node under traversal, and brings back Result; it is passed by ref so the helpers'
      // assignments reach this method.
      var _tmp = new ay.BuildContext();
      {
        _tmp.Arc = _arc;
        _tmp.Shape = _shape;
        try
        {
            // Result is handled in the finally block, so the result list is also released when the
            // internal call throws after creating it.
            SplitByArcInternal( ref _tmp, _fixshape ) ;
        }
        finally
        {
          if (_tmp.Result != null)
             {
               _ls = new ArrayList();

               try
               {
                  // Copies each result shape into a plain ArrayList handed to the caller.
                  for (int i = 0, _max = _tmp.Result.Count - 1; i <= _max; i++)
                      _ls.Add(_tmp.Result[i]);

               }
               finally
               {
                  // Ownership is cleared before the list is freed, so freeing the container does
                  // not free the shapes that were just copied into _ls.
                  _tmp.Result.OwnsObjects = false;
                  object _tmpdispobj = _tmp.Result;
                  GisDefs.FreeObject(ref _tmpdispobj);
                  _tmp.Result = _tmpdispobj as Elrevia.Vcl.TObjectList;
                }

               // Unlock runs on every returned shape only after the container is gone.
               for (int i = 0, _max = _ls.Count - 1; i <= _max; i++)
                   (_ls[i] as TGIS_Shape).Unlock();
             }
        }
      }

      return _ls ;
    }

    private void SplitByArcInternal(
       ref ay.BuildContext     _tmp,
       bool                    _fixshape
    )
    {
        int            _pidx  = 0 ;

        var _obj = this;

        // Cleared first so every early return below leaves SplitByArc with a null result.
        _tmp.Result = null;

        // Only arcs, polygons and multipoints can be split, and the cutter must be an arc; any
        // other combination raises EGIS_Exception with the wrong-shape resource.
        if ( ( ( _tmp.Shape.ShapeType != TGIS_ShapeType.gisShapeTypeArc       ) &&
               ( _tmp.Shape.ShapeType != TGIS_ShapeType.gisShapeTypePolygon   ) &&
               ( _tmp.Shape.ShapeType != TGIS_ShapeType.gisShapeTypeMultiPoint )
             )  ||
             ( _tmp.Arc.ShapeType != TGIS_ShapeType.gisShapeTypeArc  )
           )
           throw new LorlaRel.NDK.EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_WRONGSHAPE, "", 0 );

        // only arcs with at least two points could be used
        if ( _tmp.Arc.GetPartSize( 0 ) < 2
           ) return ;

        // Both mapped shapes are assigned before the tolerance is refreshed from the extent.
        CurrentShape = _tmp.Shape ;   // set mapped shape
        SecondShape  = _tmp.Arc ;   // set mapped arc
        UpdateToleranceFromExtent();

        TGIS_ShapePolygon _poly = null ;

        switch ( _tmp.Shape.ShapeType  )
        {
          // Arc targets leave this method here: BuildTopology does the whole split using the same
          // context, provided the first part has at least two points.
          case TGIS_ShapeType.gisShapeTypeArc        :
              if ( _tmp.Shape.GetPartSize( 0 ) < 2
                 ) return ;

              BuildTopology( ref _tmp, _obj ) ;
              return ;
          case TGIS_ShapeType.gisShapeTypePolygon    :
            {
              // A polygon needs at least three points in its first part; with _fixshape true it is
              // repaired in place first, which throws for a mapped shape.
              if ( _tmp.Shape.GetPartSize( 0 ) < 3
                 ) return ;

              if ( _fixshape )
                FixShape( _tmp.Shape, false ) ;
              _poly = _tmp.Shape as TGIS_ShapePolygon ;
            } break ;
          // A multipoint is replaced by its projected extent rectangle, traced XMin/YMin,
          // XMin/YMax, XMax/YMax, XMax/YMin; points (1,2) and (5,7) give the ring
          // (1,2),(1,7),(5,7),(5,2). Each resulting piece later collects the points that fall
          // inside it.
          case TGIS_ShapeType.gisShapeTypeMultiPoint :
            {
              if ( _tmp.Shape.GetPartSize( 0 ) < 1
                 ) return ;

              TGIS_Point _ptf  ;

              _ptf = new TGIS_Point();
              _poly = new TGIS_ShapePolygon( null, null, false, 0, _tmp.Shape.Layer );
              _poly.AddPart();
              _ptf.X = _tmp.Shape.ProjectedExtent.XMin ;
              _ptf.Y = _tmp.Shape.ProjectedExtent.YMin ;
              _poly.AddPoint( _ptf ) ;
              _ptf.Y = _tmp.Shape.ProjectedExtent.YMax ;
              _poly.AddPoint( _ptf ) ;
              _ptf.X = _tmp.Shape.ProjectedExtent.XMax ;
              _poly.AddPoint( _ptf ) ;
              _ptf.Y = _tmp.Shape.ProjectedExtent.YMin ;
              _poly.AddPoint( _ptf ) ;
            } break ;
        }

        // From here the mapped shape is the polygon actually split, which is the extent rectangle
        // in the multipoint case.
        CurrentShape = _poly ;  // set mapped shape

        // prepare input shape
        FirstGraph = new PolygonTopology(
                    _poly,
                    _obj,
                    false,
                    false,
                    PolygonTopology.ClosedCreateMode.Default
                  ) ;
        // A graph with no points leaves nothing to split, so it is freed and Result stays null.
        if ((( FirstGraph as PolygonTopology ).PointTotal == 0))
        {
          var _tmpvar2 = FirstGraph  ;
          GisDefs.FreeObject( ref _tmpvar2 ) ;
          FirstGraph = _tmpvar2 ;
          return ;
        }

        // make union for multipart arc
        TGIS_ShapeArc _arctmp  ;
        int         _arccnt ;
        int         j      ;
        int         k      ;
        TGIS_Topology _topk  ;   // temporary topology

        // With several parts, each part is copied into its own single-part arc and the copies are
        // unioned through a temporary topology, so ClipGraph is built from one merged arc. The
        // copies, their list and the temporary topology are freed straight after the union.
        _arccnt = _tmp.Arc.GetNumParts();
        if ( _arccnt > 1 )
        {
            ArrayList     _arcls ;
            TGIS_ShapeArc _c     ;   // temporary arc

            _topk = new TGIS_Topology(); // new temporary topology
            _arcls = new ArrayList() ;   // new temporary array list
            for (  j = 0;
                   j <= _arccnt - 1;
                   j++
                )
            {
                _c = new TGIS_ShapeArc( null, null, false, 0, null );    // new temporary shape
                // The extent is locked while points are added, and Unlock recomputes it once at
                // the end.
                _c.Lock( TGIS_Lock.gisLockExtent );    // prevent from auto update extent

                _c.AddPart();
                for (  k = 0;
                       k <= _tmp.Arc.GetPartSize( j ) - 1;
                       k++
                    )
                   _c.AddPoint( _tmp.Arc.GetPoint( j, k ) ) ;

                _c.Unlock() ;   // reset flag and update extent

                _arcls.Add( (Object)( _c ) ) ;
            }
            _arctmp = (Object)( _topk.UnionOnList( _arcls, false ) ) as TGIS_ShapeArc ;
            for (  j=_arccnt-1; j >= 0; j-- )
                ( _arcls[ j ] as TGIS_Shape ).Free() ;
            Elrevia.Delphi.TObjectHelper.Free( _arcls ) ;
            _topk.Free() ;
        }
        else
            _arctmp = _tmp.Arc ;

        // prepare topology arc
        SecondShape = _arctmp ;   // set mapped arc

        _tmp.Arc.IsFixed = false ;
        ClipGraph = new PolygonTopology(
                            _arctmp,
                            _obj,
                            false,
                            false,
                            PolygonTopology.OpenCreateMode.Default
                          ) ;
        // A unioned arc was created here and is freed once ClipGraph has been built from it; a
        // single-part arc belongs to the caller and is kept.
        if (!object.Equals( _arctmp, _tmp.Arc ) )
          _arctmp.Free() ;

        // get intersection between shape and arc
        CombineType       = TGIS_TopologyCombineType.gisTopologyCombineTypeDifference         ;
        // A fresh chain list is created before intersections are computed; IsDirty2 is true only
        // for the duration of OverlayArcs.
        Chains     = new Elrevia.Vcl.TList();
        ComputeIntersections();
        IsDirty2  = true;
        OverlayArcs(
                    ClipGraph ,
                    FirstGraph
                  ) ;
        IsDirty2  = false;
        // When MergeArcs reports failure, the result is a single copy of the original shape in an
        // owning list, and the pending lists, the arc list and both graphs are freed before
        // returning.
        if (!MergeArcs(_obj))
        {
            _tmp.Result = new Elrevia.Vcl.TObjectList( true ) ;
            _tmp.Result.Add( _tmp.Shape.CreateCopy() ) ;
            ReleasePendingLists(_obj);
            FreeArcList( ref _tmp, _obj) ;
            var _objtmp1 = FirstGraph  ;
            GisDefs.FreeObject( ref _objtmp1 ) ;
            FirstGraph = _objtmp1 ;
            var _objtmp2 = ClipGraph  ;
            GisDefs.FreeObject( ref _objtmp2 ) ;
            ClipGraph = _objtmp2 ;
            return ;
        }

        // interpretation
        Elrevia.Vcl.TObjectList _toplspoly = new Elrevia.Vcl.TObjectList( true ) ;
        // The outer-ring list owns its entries, while this list does not, so freeing it later
        // leaves the caches it held alone.
        Elrevia.Vcl.TObjectList _toplsvoid = new Elrevia.Vcl.TObjectList( false ) ;

        // Edges are split, arcs created and node edges built for both graphs, then every chain
        // gets its edge angles and is sorted by CompareFirstKey, all before the ring walk below.
        SplitEdges( ref _tmp, _obj);
        CreateArcs(_obj);
        BuildNodeEdges(FirstGraph);
        BuildNodeEdges(ClipGraph);

        int             i       ;   // counter
        TGIS_Shape      _part   ;
        TGIS_ShapePolygon _newshp ;

        for (  i = 0 ;
               i <= Chains.Count - 1;
               i++
            )
            ComputeEdgeAngles( Chains[ i ] as Elrevia.Vcl.TList ) ;

        for (  i = 0 ;
               i <= Chains.Count - 1;
               i++
            )
            ( Chains[ i ] as Elrevia.Vcl.TList ).Sort(new Elrevia.Vcl.TListSortCompare(Units.GisTopology.CompareFirstKey)) ;

        // Overlap holds the merged graph and is cleared and freed during teardown.
        Overlap = (FirstGraph as PolygonTopology).Merge(ClipGraph as PolygonTopology) ;

        TGIS_Point _pt ;
        TopologyCache _plist = new TopologyCache();  // point list
        // Each unvisited arc node that IsEdgeSelected accepts adds ring points from its left side
        // when _pidx is 0 and from its right side otherwise. A ring with fewer than three nodes,
        // or with an absolute area of at most Tolerance3, is reset and reused: with Tolerance3 =
        // 0.01, an area of 0.004 is dropped. A kept ring is stored and a fresh cache is started.
        for (  i = 0 ;
               i <= Arcs.Count - 1;
               i++
            )
        {
          _tmp.Node = Arcs[ i ] as TopologyNode;
          if (!_tmp.Node.Visited)
          {
              if ( IsEdgeSelected(_tmp.Node, ref _pidx) )
              {
                  if ( _pidx == 0 )
                     AddRingPoints(_tmp.Node.Left , _pidx, _plist);
                  else
                     AddRingPoints(_tmp.Node.Right, _pidx, _plist);
              }

              if ( _plist.Nodes.Count >= 3 )
              {
                  if ( Math.Abs( _plist.Area ) > Tolerance3 )
                  {
                      // A negative-area ring becomes a new PolygonTopology with its bounds, while
                      // a positive-area ring is held back for assignment to a containing polygon.
                      if ( _plist.Area < 0.0 )
                      {   // hole
                         var _tmpsubobj1 = new PolygonTopology();
                         {
                           _tmpsubobj1.Bounds = _plist.BoundsExtent  ;
                           _tmpsubobj1.AddRing( _plist ) ;
                           _toplspoly.Add( _tmpsubobj1 ) ;
                         }
                      }
                      else   // void
                        _toplsvoid.Add( _plist ) ;

                      _plist = new TopologyCache();
                  }
                  else
                      _plist.Reset() ;
              }
              else
                  _plist.Reset() ;
          }
        }

        // The last cache is always either empty or reset at this point, so it is freed.
        object _tmpdispobj2 = _plist  ;
        GisDefs.FreeObject( ref _tmpdispobj2 ) ;
        _plist = _tmpdispobj2 as TopologyCache ;

        // find holes in each polygon
        PolygonTopology _void  ;
        bool     _ok  ;

        // Each held ring is added as an inner ring to every polygon that contains the start point
        // of all its nodes; one failed point rules a polygon out, and a ring that no polygon
        // contains is not used.
        for (  j = 0 ;
               j <= _toplsvoid.Count - 1;
               j++
            )
        {
            _plist = _toplsvoid[ j ] as TopologyCache ;

            for (  i = 0 ;
                   i <= _toplspoly.Count - 1;
                   i++
                )
            {
                _void = _toplspoly[ i ] as PolygonTopology;
                _ok = true;
                for (  k = 0 ;
                       k <= _plist.Nodes.Count - 1;
                       k++
                    )
                {
                    if (!_void.ContainsPoint((_plist.Nodes[ k] as DelphiObject).StartPoint , -1))
                    {
                        _ok = false;
                        break;
                    }
                }

                if (_ok)
                    _void.AddRing(_plist) ;
            }
        }

        _toplsvoid.Free() ;

        // make intersection shape for each polygon
        for (  i = 0 ;
               i <= _toplspoly.Count - 1;
               i++
            )
        {
            // Each polygon topology is written into a copy of _poly, which is the input polygon or
            // the extent rectangle, and the list entry is replaced in place, so _toplspoly now
            // holds shapes.
            _void = _toplspoly[ i ] as PolygonTopology;

            _newshp = _poly.CreateCopy() as TGIS_ShapePolygon ;
            _part   = _newshp ;
            _void.WriteToShape( ref _part );  // make new shape
            _toplspoly[ i ] = _newshp ;
        }

        // The chains are freed from last to first, with CurrentChain set to each in turn before
        // FreeEdgeList, then the graphs and the arc list are released.
        for (  i = Chains.Count - 1; i >= 0; i-- )
        {
            CurrentChain = Chains[ i ] as Elrevia.Vcl.TList;
            FreeEdgeList(CurrentChain);
        }
        Chains.Free();
        (Overlap as PolygonTopology).Clear();
        Elrevia.Delphi.TObjectHelper.Free( Overlap ) ;
        var _tmpdispobj3 = FirstGraph  ;
        GisDefs.FreeObject( ref _tmpdispobj3 ) ;
        FirstGraph = _tmpdispobj3 ;
        var _tmpdispobj4 = ClipGraph  ;
        GisDefs.FreeObject( ref _tmpdispobj4 ) ;
        ClipGraph = _tmpdispobj4 ;
        FreeArcList( ref _tmp, _obj) ;

        // check for multipoint shape we have to re-deploy
        if (_tmp.Shape.ShapeType == TGIS_ShapeType.gisShapeTypeMultiPoint )
        {
          // For a multipoint, each result polygon gets a prepared topology and an empty multipoint
          // at the same index, so _topls, _toplspoly and Result stay aligned.
          _tmp.Result = new Elrevia.Vcl.TObjectList( true ) ;

          Elrevia.Vcl.TList _topls = new Elrevia.Vcl.TList() ;

          TGIS_ShapeMultiPoint _xpt ;
          for (  i = 0 ;
                 i <= _toplspoly.Count - 1;
                 i++
              )
          {
              _xpt = new TGIS_ShapeMultiPoint( null, null, false, 0, _tmp.Shape.Layer );
              _topk = new TGIS_Topology();    // new topology
              _topk.RelatePrepare( _toplspoly[ i ] as TGIS_Shape ) ;
              _topls.Add( (Object)( _topk ) ) ;
              _xpt.AddPart() ;
              _tmp.Result.Add( (Object)( _xpt ) ) ;
          }

          // A single point shape is reset and refilled for every input point and tested against
          // the polygons in order; the point goes only to the first one that Relate accepts with
          // the fixed pattern.
          _part = new TGIS_ShapePoint(null, null, false, 0, _tmp.Shape.Layer );
          for (  j = 0 ;
                 j <= _tmp.Shape.GetNumParts() - 1;
                 j++
              )
          {
             for (  k = 0 ;
                    k <= _tmp.Shape.GetPartSize( j ) - 1;
                    k++
                 )
             {
                _pt = _tmp.Shape.GetPoint(j, k );
                _part.Reset();
                _part.AddPart();
                _part.AddPoint( _pt );
                for (  i = 0; i <= _toplspoly.Count - 1; i++ )
                {
                    _topk = _topls[i] as TGIS_Topology;
                    if ( _topk.Relate( _part, _toplspoly[ i ] as TGIS_Shape ,
                                       TextHelpers.DecodeBase64Unicode( "KgAqAEYA" )
                                     )
                       )
                    {
                        ( _tmp.Result[ i ] as TGIS_ShapeMultiPoint ).AddPoint( _pt ) ;
                        break;
                    }
                }
             }
          }

          object _tmpdispobj5 = _part  ;
          GisDefs.FreeObject( ref _tmpdispobj5 ) ;
          _part = _tmpdispobj5 as TGIS_ShapePoint ;

          // Empty multipoints are deleted, and i advances only when nothing was deleted, so the
          // entry that moves down is not skipped. Counts [0,3,0] leave one multipoint with three
          // points.
          i = 0;
          while ( true )
          {
             if ( i == _tmp.Result.Count ) break;

             _xpt = _tmp.Result[ i ] as TGIS_ShapeMultiPoint ;
             if ( _xpt.GetNumPoints() == 0 )
             {
                object _tmpdispobj6 = _xpt  ;
                GisDefs.FreeObject( ref _tmpdispobj6 ) ;
                _xpt = _tmpdispobj6 as TGIS_ShapeMultiPoint ;
                _tmp.Result.Delete( i ) ;
             }
             else
              i++;
          }

          // When no piece received a point, the result list itself is freed through FreeObject.
          if ( _tmp.Result.Count == 0 )
          {
             object _tmpdispobj7 = _tmp.Result  ;
             GisDefs.FreeObject( ref _tmpdispobj7 ) ;
             _tmp.Result = _tmpdispobj7 as Elrevia.Vcl.TObjectList ;
          }

          // Only the per-polygon topologies are freed in this loop; the polygons go with
          // _toplspoly, which owns them, and the extent rectangle is freed after it.
          for (  i=_toplspoly.Count-1; i >= 0; i-- )
          {
              _newshp = _toplspoly[i ] as TGIS_ShapePolygon ;

              _topk = _topls[i] as TGIS_Topology ;
              object _tmpdispobj8 = _topk  ;
              GisDefs.FreeObject( ref _tmpdispobj8 ) ;
              _topk = _tmpdispobj8 as TGIS_Topology ;
          }

          _toplspoly.Free();
          _topls.Free();

          object _tmpdispobj9 = _poly  ;
          GisDefs.FreeObject( ref _tmpdispobj9 ) ;
          _poly = _tmpdispobj9 as TGIS_ShapePolygon ;
        }
        else
          _tmp.Result = _toplspoly ;
    }

    /// <summary>
    /// Check if all shape's point are topologically correct, so there are no
    /// overlapping segments (self-overlaping and self-intersecting).
    /// </summary>
    /// <param name="_shp">
    /// shape to be examined
    /// </param>
    /// <returns>
    /// true if topologically correct (no overlaps)
    /// </returns>
    public bool CheckShape(
       TGIS_ShapePolygon _shp
    )
    {
     // FixShapeEx runs with a new object requested, so the input is not changed; the copy is
     // discarded, and the result is true only when the rebuild did not have to alter the shape.
     bool _wf = false ;
     var _res = FixShapeEx(_shp, true, ref _wf);
     _wf = !_wf ;
     object _tmpvar = _res  ;
     GisDefs.FreeObject( ref _tmpvar ) ;
     _res = _tmpvar as TGIS_Shape ;

     return _wf ;
    }

    /// <summary>
    /// Check the extent of shape's part: if it is outside or inside other parts.
    /// </summary>
    /// <param name="_shp">
    /// shape to be examined
    /// </param>
    /// <param name="_part">
    /// part index to check
    /// </param>
    /// <param name="_parentPart">
    /// index of its parent part in the result
    /// </param>
    /// <returns>
    /// 1 inside, -1 outside, 0 parts overlaps or crosses  (should be errect first)
    /// </returns>
    public int PartStatus(
       TGIS_ShapePolygon _shp ,
       int             _part  ,
       ref int         _parentPart
    )
    {
      // show no parent
      int         i          = 0  ;
      // Defaults to result 0 and parent -1, which are returned for a null or non-polygon shape and
      // for a part index out of range.
      _parentPart  = -1;

      // check for shape
      if ( ( _shp == null               ) ||
           ( _shp.ShapeType != TGIS_ShapeType.gisShapeTypePolygon )
         )
         return i ;

      // prepare
      if ( FirstGraph == null ||
           !object.Equals(CurrentShape, _shp)
         )
      {
        // The graph is rebuilt only when none exists or it was built for a different shape, so
        // repeated calls for the same polygon reuse FirstGraph.
        RelatePrepare( _shp ) ;
        CurrentShape = _shp ;   // set mapped shape
        SecondShape = null ;    // set mapped arc
        UpdateToleranceFromExtent() ;
        IsDirty  = true;
        FirstGraph = new PolygonTopology(
                  _shp, this, false, false,
                  PolygonTopology.ClosedCreateMode.Default
                   );
      }

      // first check if the part belongs to the shape
      PolygonTopology _prepared = FirstGraph as PolygonTopology;
      // A negative index or one at or beyond RingCount returns 0.
      if (_prepared.RingCount <= _part || _part < 0)
         return i;

      // check if the part has a parent
      TopologyCache _plibjpart = _prepared.Rings[_part] as TopologyCache;
      // A ring whose Position differs from its index came from another part. If Position is
      // larger, earlier rings are searched for the one with Position equal to _part, and a match
      // continues with that ring; otherwise, including a smaller Position, 0 is returned. For part
      // 2, if ring 2 has Position 3 and ring 1 has Position 2, ring 1 is used.
      if (_plibjpart.Position != _part)
      {
        bool _ok = true;
        if (_plibjpart.Position > _part)
        {
          for (int j = _part - 1; j >= 0; j--)
          {
            _plibjpart = _prepared.Rings[j] as TopologyCache;
            if (_plibjpart.Position == _part)
            {
              _ok = false;
              break;
            }
          }
        }

        if (_ok)
          return i;  // there is boundary parts cross
      }

      // check if we have some results
      if (_plibjpart.ParentCache != null )
      {
        if (_plibjpart.Area < 0.0)  // it is hole
          i = 1;
        else                     // it is void
          i = -1;

        _parentPart = _plibjpart.ParentCache.Position;
      }

      return i;
    }

    /// <summary>
    /// Check and fix self-overlapping of input shape.
    /// </summary>
    /// <param name="_shp">shape to be checked and fixed
    /// </param>
    /// <param name="_returnnewobj">return new object if true, return old object
    /// with fixed shape otherwise</param>
    /// <returns>
    /// new object if parameter _returnnewobj = true. Otherwise return old object
    /// but with fixed shape.
    /// </returns>
    public TGIS_Shape FixShape(
       TGIS_Shape _shp,
       bool _returnnewobj = false
    )
    {
      // Delegates to FixShapeEx and drops its was-fixed flag.
      TGIS_Shape r;
      bool waswasfixed = false;

      r = FixShapeEx(_shp, _returnnewobj, ref waswasfixed);

      return r;
    }

    /// <summary>
    /// Check and fix self-overlapping of input shape. This function differs
    /// from FixShape() in that that it returns a second parameter to indicate
    /// whether the shape actually had to be fixed.
    /// </summary>
    /// <param name="_shp">shape to be checked and fixed</param>
    /// <param name="_returnnewobj">return new object if true, return old object
    /// with fixed shape otherwise</param>
    /// <param name="_wasfixed">indicates whether the shape had to be fixed</param>
    /// <returns>
    /// new object if parameter _returnnewobj = true. Otherwise return old object
    /// but with fixed shape.
    /// </returns>
    public TGIS_Shape FixShapeEx(
       TGIS_Shape _shp,
       bool _returnnewobj,
       ref bool _wasfixed
    )
    {
      TGIS_Shape   res           = null;
      // The mapped shapes are saved here and restored after the rebuilt geometry has been written.
      TGIS_Shape   prevmpd1_shp  = CurrentShape;
      TGIS_Shape   prevmpd2_shp  = SecondShape;
      int tc;
      int i;

      // set _shp as mapped shape
      CurrentShape = _shp;
      SecondShape = null;

      this.UpdateToleranceFromExtent();

      PolygonTopology curshape = null;
      int availnumpnt;
      switch (_shp.ShapeType)
      {
        case TGIS_ShapeType.gisShapeTypePolygon:
          // i is added once per ring so node totals can be compared with the shape's point count:
          // a polygon ring counts one extra point and an arc ring none. A polygon part of five
          // points whose ring keeps four nodes therefore matches.
          curshape = new PolygonTopology(_shp, this, false, true,
           PolygonTopology.ClosedCreateMode.Default);
          i = 1;
          break;

        case TGIS_ShapeType.gisShapeTypeArc:
          curshape = new PolygonTopology(_shp, this, false, true,
           PolygonTopology.OpenCreateMode.Default);
          i = 0;
          break;

        default:
            return res;
      }

      availnumpnt = 0;
      // The shape counts as changed when the graph reports a split, any ring is locked, or the
      // adjusted node total or the ring count differs from the shape's points or parts.
      if( curshape.WasSplit == false )
      {
          for (tc = 0; tc <= curshape.Rings.Count - 1; tc++)
          {
              if ((curshape.Rings[tc]
                 as TopologyCache).IsLocked == true)
              {
                  curshape.WasSplit = true;
                  break;
              }
              else
                  availnumpnt = availnumpnt
                 + (curshape.Rings[tc] as TopologyCache).Nodes.Count + i;
          }
      }

      if (curshape.WasSplit==false)
      {
          if( availnumpnt!=_shp.GetNumPoints() || curshape.RingCount!=_shp.GetNumParts() )
            curshape.WasSplit = true;
      }

      _wasfixed = curshape.WasSplit;

      // With a new object requested, the rebuilt geometry goes into a fresh shape of the same type
      // on the same layer; otherwise it is written back through CurrentShape, and a mapped shape
      // is rejected with the not-editable exception.
      if (_returnnewobj)
      {
        // create new shape
        if ( _shp.ShapeType == TGIS_ShapeType.gisShapeTypePolygon )
          res = new TGIS_ShapePolygon( null, null, false, 0, _shp.Layer );
        else
          res = new TGIS_ShapeArc( null, null, false, 0, _shp.Layer );

        curshape.WriteToShape(ref res);
      }
      else
      { // flip this shape
        res = _shp;
        if (_shp.IsMapped == true)
          throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NOEDITABLE, "", 0);

        curshape.WriteToShape(ref CurrentShape);
      }

      CurrentShape = prevmpd1_shp;
      SecondShape  = prevmpd2_shp;

      // The working graph is released in both branches before returning.
      curshape.Release();
      return res;
    }

    public TGIS_Shape ClearShape(
        TGIS_Shape _shp,
        bool _returnnewobj = false
     )
    {
        // Only arcs and polygons are thinned; any other shape type returns null.
        if ( ( _shp.ShapeType != TGIS_ShapeType.gisShapeTypeArc     ) &&
             ( _shp.ShapeType != TGIS_ShapeType.gisShapeTypePolygon )
           )
          return null ;

        // The points are read from a copy because in-place mode resets the original before
        // rewriting it.
        var _obj    = _shp.CreateCopy();
        TGIS_Shape _w ;
        { // input obj
          TGIS_Shape _res ;

          if ( _returnnewobj )
          {
            if ( _shp.ShapeType == TGIS_ShapeType.gisShapeTypePolygon )
              _res = new TGIS_ShapePolygon( null, null, false, 0, _shp.Layer );
            else
              _res = new TGIS_ShapeArc( null, null, false, 0, _shp.Layer );
            _w = _res ;     // destination for write
          }
          else
          {
            _res = _shp ;
            _w = _shp;
            _shp.Reset();  // remove all parts and points from original
          }

          TGIS_Point _pt ;
          TGIS_Point _np ;

          int    _parts;
          int    _size ;
          int    _cnt  ;

          int    i     ;
          int    j     ;
          int    _new  ;
          bool   _nm   ;
          double _fd   ;

          // The collinearity threshold is Tolerance3 scaled by 0.7071067811865476; with Tolerance3
          // = 0.01, _fd is about 0.00707.
          _fd   = Tolerance3 * 0.7071067811865476;
          _parts = _obj.GetNumParts() ;
          for (  i = 0; i <= _parts - 1; i++ )
          {
              _size = _obj.GetPartSize( i );
              _new = 0 ;
              if ( _size > 1)
              {
                  _np   = _obj.GetPoint(i,0);
                  _pt = _obj.GetPoint(i,1);
                  _cnt  = 1;

                  // For a polygon, the start moves forward while GisLine2Point for the
                  // second-to-last point, the current point and the start stays within _fd. If
                  // this reaches point size-2, the whole part is dropped.
                  if ( _shp.ShapeType == TGIS_ShapeType.gisShapeTypePolygon )
                  {
                     TGIS_Point _end = _obj.GetPoint( i, _size-2);

                     _nm = false;
                     while (true)
                     {
                       if ( GisDefs.GisLine2Point(_end, _pt, _np) > _fd ) break;
                       if ( _cnt >= _size-2 )
                       {
                          _nm = true;
                          break;
                       }
                       _cnt++;
                       _np = _pt;
                       _pt = _obj.GetPoint(i, _cnt);
                     }

                     if (_nm) continue ;
                  }

                  TGIS_Point _last = _obj.GetPoint( i, _size-1);

                  // A middle point is kept only when its line distance to the last kept point and
                  // the next point exceeds _fd, and it lies more than Tolerance3 from both the
                  // last kept point and the part's final point. The first kept point opens the new
                  // part, with the anchor point written ahead of it.
                  for (  j = _cnt; j <= _size - 2; j++)
                  {
                      TGIS_Point _o = _pt;

                      _pt = _obj.GetPoint(i, j + 1);
                      if (
                        (GisDefs.GisLine2Point(_np, _pt, _o) > _fd) &&
                        (GisDefs.GisPoint2Point(_np, _o) > Tolerance3) &&
                        (GisDefs.GisPoint2Point(_last, _o) > Tolerance3)
                        )
                      {
                        if ( _new == 0)
                        {
                           _w.AddPart();
                           _w.AddPoint(_np);
                           _new++;
                        }
                        _np = _o;
                        _w.AddPoint(_np);
                      }
                  }
                  // An arc part always keeps its final point; when no middle point survived, it
                  // becomes just its anchor and final point, while a polygon part with no survivor
                  // is left out.
                  if ( _shp.ShapeType == TGIS_ShapeType.gisShapeTypeArc )
                  {
                     if ( _new == 0)
                     {
                        _w.AddPart();
                        _w.AddPoint(_np);
                     }
                     _w.AddPoint(_last);
                  }
              }
          }

          _obj.Free();

          // An empty result frees the freshly created shape and throws; in in-place mode the
          // original has already been reset.
          if ( _w.GetNumPoints() == 0 )
          {
              if ( _returnnewobj )
              {
                object _tmpdispobj = _res  ;
                GisDefs.FreeObject( ref _tmpdispobj ) ;
                _res = _tmpdispobj as TGIS_Shape ;
              }
              throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TOPOLOGY_EMPTYAFTERFIX, "", 0);
          }
        }

        // Returns the shape written to, which is the original itself in in-place mode.
        return _w;
    }

  }
}
