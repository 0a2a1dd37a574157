/*
 * Snaps two polygon shapes onto each other by walking every segment of each part of the shape kept
 * as self and testing it against nearby segments of the other shape within HalfTolerance.
 * Coincident runs of edges are linked vertex by vertex through LinkNodes and marked SharedSame or
 * SharedReverse. Near-touching or crossing segments get a matching vertex on both outlines, either
 * by moving an existing vertex or by inserting a new one. Each insertion or removal unwinds the
 * nested loops and restarts the scan from the saved positions i1, jPos and kPos, so list indexes
 * and buffered segment extents stay in step. Progress goes out through FOnBusy, and Aborted ends
 * the scan.
 */
using System;

namespace LorlaRel.NDK
{
   using LorlaRel.NDK.Units ;

   public partial class TGIS_Topology : IDisposable
   {
       /// <summary>
       /// Snaps the shared boundary of the shapes held in FirstGraph and ClipGraph within tolerance,
       /// inserting crossing vertices into both outlines. The two fields may be exchanged for the
       /// run and are always exchanged back before return, so callers see them in their original
       /// order.
       /// </summary>
       internal void ComputeIntersections()
       {
          // extent carries the target point of a match: either the coordinates of the chosen
          // vertex or the crossing point computed by GisGetLinesCrossing.
          TGIS_Point  extent   = default( TGIS_Point ) ;
          TGIS_Extent part1ext = default( TGIS_Extent ) ;
          Gis.Topology.PolygonTopology selfShp  ;
          Gis.Topology.PolygonTopology otherShp ;
          Objects.DelphiObject part1    ;
          Objects.DelphiObject l_l1     ;
          Objects.DelphiObject l_l2     ;
          Objects.DelphiObject l_l2next ;
          int                   n1, n2 ;
          bool                  loop3, ok  ;
          // swap stays true while the scan may go on; it is set to false right after any change to
          // a Nodes list, which makes every loop break and the do-while restart the pass.
          bool                  swap ;
          TGIS_Line line1 = default( TGIS_Line ) ;
          TGIS_Line line2 = default( TGIS_Line ) ;
          int i, j, k, kn, jn   ;
          int i1, i2 ;
          int jPos, kPos ;
          int i2Last, jLast, kLast ;

          double d1n, d21  ;
          double d2n, d12  ;
          double d3n, d3p  ;
          double d4n ;
          // mind is a bit set of vertex-to-segment candidates: 1 for l_l2 near the self segment, 2
          // for l_l2next near it, 4 for part1 near the other segment, 8 for l_l1 near it.
          ushort  mind ;
          Objects.DelphiObject prr ;
          bool   rng ;
          double d13 ;
          double d23, d24, d34 ;
          double d43 ;
          App.Geometry.TopologyCache t           ;
          App.Geometry.TopologyCache other       ;
          Objects.DelphiObject prrCrossPoint  ;
          Objects.DelphiObject prrOffsetPoint ;
          object maySwap ;
          object toFree ;
          bool initSwap ;
          int shpCount ;
          int progress ;
          long elaps, elNo ;

          // since parts are being destroyed during intersection
          // self must be bigger or equal to other

          selfShp  = FirstGraph        as Gis.Topology.PolygonTopology ;
          otherShp = ClipGraph as Gis.Topology.PolygonTopology ;

          // When self's extent lies strictly inside other's extent, the two are exchanged so that
          // the shape kept as self is never the enclosed one; otherwise the comparison of
          // PointTotal decides.
          if ( ( selfShp.Extent.YMin > otherShp.Extent.YMin ) &&
               ( selfShp.Extent.YMax < otherShp.Extent.YMax ) &&
               ( selfShp.Extent.XMin > otherShp.Extent.XMin ) &&
               ( selfShp.Extent.XMax < otherShp.Extent.XMax )
             ) initSwap = true ;
          else
          {
            // Equal point totals leave the order as given. For example, with self at 500 points
            // and other at 800, the two are exchanged and the 800-point shape is walked as self.
            if ( selfShp.PointTotal < otherShp.PointTotal ) initSwap = true ;
              else initSwap = false ;
          }

          if ( initSwap )
          {
            // The exchange goes through maySwap, and the same three steps at the end of the method
            // restore the fields.
            maySwap    = FirstGraph        ;
            FirstGraph        = ClipGraph ;
            ClipGraph = maySwap    ;
          }

          // The typed references are read again because the fields may have just been exchanged.
          selfShp  = FirstGraph        as Gis.Topology.PolygonTopology ;
          otherShp = ClipGraph as Gis.Topology.PolygonTopology ;

          // LinkCount is reset before the scan starts.
          LinkCount = 0 ;

          elaps = 0 ;
          progress = 0 ;
          // elNo, the total point count of self, is the denominator of the progress fraction, and
          // elaps adds up the node counts of parts already finished.
          elNo  = selfShp.CountPoints() ;
          // shpCount is the last ring index, so the loop bound below is inclusive.
          shpCount = selfShp.TotalRings - 1 ;
          // Parts of self are visited in order. CurrentIndex is set before each part is read through
          // Rings.
          for( int sh = 0 ; sh <= shpCount ;sh++ )
          {
            selfShp.CurrentIndex = sh ;
            // t is the current part of self; its Nodes list and ExtentBuffer are changed in place
            // during the scan.
            t = selfShp.Rings[ sh ] as App.Geometry.TopologyCache ;

            // Extent is not the same

            if ( t.BoundsExtent.YMin > otherShp.Extent.YMax + Tolerance3 )        continue ;
            // Parts whose extent, widened by Tolerance3, does not reach other's extent are skipped
            // whole, so their segment extents are never built.
            if ( t.BoundsExtent.YMax < otherShp.Extent.YMin - Tolerance3 )        continue ;
            if ( t.BoundsExtent.XMin > otherShp.Extent.XMax + Tolerance3 )        continue ;
            if ( t.BoundsExtent.XMax < otherShp.Extent.XMin - Tolerance3 )        continue ;

            // Segment extents in ExtentBuffer are built lazily, and only for parts that pass the
            // extent test.
            if ( t.ExtentBuffer == null )
               t.UpdateExtents( Tolerance3, 0, true ) ;

            // i1, jPos and kPos record the self segment, the other ring and the other segment
            // where the scan resumes after a restart, and they start from zero for each part.
            i1   = 0 ;
            kPos = 0 ;
            jPos = 0 ;
            do
            {
               // Each pass begins with swap true, so a pass that ends with no changes also ends
               // the do-while.
               swap = true ;

               // After deletions i1 can point past the end of the shortened list, and then the
               // part is done.
               if ( i1 >= t.Nodes.Count )
                   break ;

               // i fixes the segment where this pass starts; only that first segment is fetched by
               // index.
               i = i1 ;
               // part1 and l_l1 are the start and end vertices of the current self segment. They
               // are walked along the Last links, not fetched from Nodes by index.
               part1 = t.Nodes[ i ] as Objects.DelphiObject ;
               l_l1   = part1.Last ;
               // i2Last is taken once per pass. This holds because any change to Nodes ends the
               // pass before the bound is used again.
               i2Last = t.Nodes.Count - 1 ;
               for( i2 = i ; i2 <= i2Last ; i2++ )
               {
                  // i1 follows i2 so that a restart resumes at the segment being worked on.
                  i1   = i2 ;

                  // n2 is the list index of l_l1, the end vertex of the segment. It wraps to 0 for
                  // the last node, whose segment closes the ring.
                  if ( i2 < t.Nodes.Count - 1 )
                     n2 = i2 + 1 ;
                  else
                     n2 = 0 ;

                  // Past the first segment of a pass, the old end vertex becomes the new start.
                  if ( i2 > i )
                  {
                     part1 = l_l1 ;
                     l_l1  = part1.Last ;
                  }

                  // Extent is not the same

                  if ( t.ExtentBuffer[i2].YMin > otherShp.Extent.YMax )
                     break ;
                  // A buffered segment extent that lies outside other's extent ends the loop over
                  // segments, not just this segment. swap is still true, so the do-while also ends
                  // and the scan moves on to the next part of self.
                  if ( t.ExtentBuffer[i2].YMax < otherShp.Extent.YMin )
                     break ;
                  if ( t.ExtentBuffer[i2].XMin > otherShp.Extent.XMax )
                     break ;
                  if ( t.ExtentBuffer[i2].XMax < otherShp.Extent.XMin )
                     break ;

                  // part1ext is the segment's bounding box widened by Tolerance3 on every side.
                  // For example, ends (0,0) and (10,5) with Tolerance3 = 1 give X from -1 to 11
                  // and Y from -1 to 6.
                  part1ext.YMin   = Math.Min( part1.StartPoint.Y, l_l1.StartPoint.Y ) - Tolerance3;
                  part1ext.YMax   = Math.Max( part1.StartPoint.Y, l_l1.StartPoint.Y ) + Tolerance3;
                  part1ext.XMin   = Math.Min( part1.StartPoint.X, l_l1.StartPoint.X ) - Tolerance3;
                  part1ext.XMax   = Math.Max( part1.StartPoint.X, l_l1.StartPoint.X ) + Tolerance3;

                  // Here a miss skips only this segment, and the loop goes on to the next one.
                  if ( otherShp.Extent.YMax < part1ext.YMin ) continue ;
                  if ( otherShp.Extent.YMin > part1ext.YMax ) continue ;
                  if ( otherShp.Extent.XMax < part1ext.XMin ) continue ;
                  if ( otherShp.Extent.XMin > part1ext.XMax ) continue ;

                  // Progress is reported only every 1000 segments. If the handler sets Aborted,
                  // the loops unwind and the part loop exits.
                  if ( IsSnapped )
                  {
                     if ( i2 % 1000 == 0 )
                     {
                         if ( RetryCount != 0 )
                            progress = (int)( ( RetryCount ) * ( i2 + elaps ) / ( elNo ) )  ;
                         FOnBusy( this,  new TGIS_BusyEventArgs( BusyCount + progress, BusyPosition,
                          Aborted ) ) ;
                         // This break ends the segment loop with swap still true. The do-while
                         // then stops on Aborted, and the check after it leaves the part loop.
                         if ( Aborted ) break ;
                     }
                  }

                  // The ring loop resumes at jPos, so after a restart the rings before it are not
                  // visited again for this segment.
                  jn = jPos ;
                  jLast = otherShp.TotalRings - 1 ;
                  for( j = jn ; j <= jLast ; j++ )
                  {
                     jPos  = j      ;
                     // CurrentIndex is set to j so that otherShp.Current is the ring that receives
                     // inserted vertices further down.
                     otherShp.CurrentIndex = j ;
                     other  = otherShp.Rings[ j ] as App.Geometry.TopologyCache ;
               
                     // Rings of other are tested against the whole self part's box widened by
                     // Tolerance3, not against the single segment.
                     if ( otherShp.TotalRings > 1 )
                     {
                       if ( t.BoundsExtent.YMin > other.BoundsExtent.YMax + Tolerance3 )  continue ;
                       if ( t.BoundsExtent.YMax < other.BoundsExtent.YMin - Tolerance3 )  continue ;
                       if ( t.BoundsExtent.XMin > other.BoundsExtent.XMax + Tolerance3 )  continue ;
                       if ( t.BoundsExtent.XMax < other.BoundsExtent.XMin - Tolerance3 )  continue ;
                     }

                     // A kPos carried over from a restart can be past the end of this ring. It is
                     // reset to 0 and the ring is skipped for this segment.
                     if ( kPos >= other.Nodes.Count )
                     {
                        kPos = 0 ;
                        continue ;
                     }

                     // As on the self side, segment extents of an other ring are built only when
                     // first needed.
                     if ( other.ExtentBuffer == null )
                        other.UpdateExtents( Tolerance3, 0, true ) ;

                     kn = kPos ;
                     // l_l2 and l_l2next are the start and end vertices of the other segment. Like
                     // the self vertices, they are walked along Last.
                     l_l2 = other.Nodes[ kn ] as Objects.DelphiObject ;
                     l_l2next   = l_l2.Last      ;
                     kLast = other.Nodes.Count - 1 ;
                     for( k = kn ; k <= kLast ; k++ )
                     {
                        kPos  = k ;

                        // n1 is the list index of l_l2next and wraps to 0 for the closing segment,
                        // matching n2 on the self side.
                        if ( k < other.Nodes.Count - 1 )
                            n1 = k + 1 ;
                        else
                            n1 = 0 ;

                        if ( k > kn ) 
                        {
                           l_l2 = l_l2next ;
                           l_l2next  = l_l2.Last ;
                        }

                        // A buffered extent of other outside the widened self segment ends the
                        // scan of this ring.
                        if ( other.ExtentBuffer[k].YMin > part1ext.YMax )  break ;
                        if ( other.ExtentBuffer[k].YMax < part1ext.YMin )  break ;
                        if ( other.ExtentBuffer[k].XMin > part1ext.XMax )  break ;
                        if ( other.ExtentBuffer[k].XMax < part1ext.XMin )  break ;

                        // These four checks skip an other segment whose two ends both lie on one
                        // side outside part1ext, so the segments cannot meet within tolerance.
                        if ( ( l_l2.StartPoint.X < part1ext.XMin ) &&
                             ( l_l2next.StartPoint.X < part1ext.XMin ) )
                        {
                          kPos++ ;
                          continue ;
                        }
                        if ( ( l_l2.StartPoint.X > part1ext.XMax ) &&
                             ( l_l2next.StartPoint.X > part1ext.XMax ) )
                        {
                          kPos++ ;
                          continue ;
                        }

                        if ( ( l_l2.StartPoint.Y < part1ext.YMin ) &&
                             ( l_l2next.StartPoint.Y < part1ext.YMin ) )
                        {
                          kPos++ ;
                          continue ;
                        }
                        if ( ( l_l2.StartPoint.Y > part1ext.YMax ) &&
                             ( l_l2next.StartPoint.Y > part1ext.YMax ) )
                        {
                          kPos++ ;
                          continue ;
                        }

                        // Segments whose RightType mark is already set were snapped before and are
                        // skipped.
                        if ( l_l2.RightType != 0 )
                        {
                          kPos++ ;
                          continue ;
                        }

                        // d12 and d21 pair each self end with the opposite end of the other
                        // segment. Both being small means the segments coincide in reverse
                        // direction.
                        d12 = GisDefs.GisPoint2Point( part1.StartPoint, l_l2next.StartPoint )  ;
                        d21 = GisDefs.GisPoint2Point( l_l1.StartPoint, l_l2.StartPoint )  ;

                        if ( ( d12 < HalfTolerance ) && ( d21 < HalfTolerance ) ) 
                        {
                            // A segment already marked SharedReverse is not linked a second time.
                            if ( part1.RightType == EdgeKindModel.ArcLabel.SharedReverse ) continue ;
                            LinkNodes( this, part1, l_l2next ) ;
                            LinkNodes( this, l_l1, l_l2 ) ;
                            // Self vertices take the exact coordinates of the other shape, so the
                            // shared edge has identical points in both outlines.
                            part1.StartPoint      = l_l2next.StartPoint ;
                            l_l1.StartPoint            = l_l2.StartPoint ;
                            part1.RightType     = EdgeKindModel.ArcLabel.SharedReverse ;
                            l_l1.LeftType      = EdgeKindModel.ArcLabel.SharedReverse ;
                            l_l2.RightType      = EdgeKindModel.ArcLabel.SharedReverse ;
                            l_l2next.LeftType  = EdgeKindModel.ArcLabel.SharedReverse ;

                            // The run goes on while the next self vertex along Last stays within
                            // HalfTolerance of the previous other vertex along Sibling. Self is
                            // walked forward and other backward.
                            while ( ( GisDefs.GisPoint2Point( l_l1.Last.StartPoint, l_l2.Sibling.StartPoint )
                                     < HalfTolerance ) && (  i1 < t.Nodes.Count ) )
                            {
                                // A vertex whose neighbour is itself has no next segment to
                                // follow.
                                if ( Object.Equals( l_l1.Last, l_l1 ) ||
                                     Object.Equals( l_l2.Sibling, l_l2 )
                                    ) break ;

                                // The run changed the outlines, so the scan restarts at i1, which
                                // has moved past each linked segment.
                                swap = false ;
                                if ( l_l1.RightType == EdgeKindModel.ArcLabel.SharedReverse )
                                 break ;
                                i1++ ;
                                part1 = l_l1 ;
                                l_l1 = part1.Last ;
                                l_l2next = l_l2 ;
                                l_l2 = l_l2next.Sibling ;
                                part1.RightType = EdgeKindModel.ArcLabel.SharedReverse ;
                                l_l1.LeftType = EdgeKindModel.ArcLabel.SharedReverse ;
                                l_l2.RightType = EdgeKindModel.ArcLabel.SharedReverse ;
                                l_l2next.LeftType = EdgeKindModel.ArcLabel.SharedReverse ;
                                LinkNodes( this, l_l1, l_l2 ) ;
                                l_l1.StartPoint = l_l2.StartPoint ;
                            }
                            // The matched pair is done. With no run, swap is still true and the
                            // search moves on to the next other ring.
                            break ;
                        }

                        // d1n and d2n pair the ends in the same direction. Both being small means
                        // the segments coincide with matching orientation.
                        d1n = GisDefs.GisPoint2Point( part1.StartPoint, l_l2.StartPoint )  ;
                        d2n = GisDefs.GisPoint2Point( l_l1.StartPoint, l_l2next.StartPoint )  ;

                        if ( ( d1n < HalfTolerance ) && ( d2n < HalfTolerance ) )
                        {
                            if ( part1.RightType == EdgeKindModel.ArcLabel.SharedSame ) continue ;
                            LinkNodes( this, part1, l_l2 ) ;
                            LinkNodes( this, l_l1, l_l2next ) ;
                            part1.StartPoint        = l_l2.StartPoint ;
                            l_l1.StartPoint              = l_l2next.StartPoint ;
                            part1.RightType       = EdgeKindModel.ArcLabel.SharedSame ;
                            l_l1.LeftType        = EdgeKindModel.ArcLabel.SharedSame ;
                            l_l2.RightType        = EdgeKindModel.ArcLabel.SharedSame ;
                            l_l2next.LeftType    = EdgeKindModel.ArcLabel.SharedSame ;

                            // Here both outlines are walked forward along Last, because the shared
                            // run has the same direction in each.
                            while ( ( GisDefs.GisPoint2Point( l_l1.Last.StartPoint, l_l2next.Last.StartPoint )
                                     < HalfTolerance ) && ( i1 < t.Nodes.Count )
                                  )
                            {
                                if ( Object.Equals( l_l1.Last, l_l1 ) ||
                                     Object.Equals( l_l2next.Last, l_l2 )
                                    ) break ;

                                swap = false ;
                                if ( l_l1.RightType == EdgeKindModel.ArcLabel.SharedSame )
                                    break ;
                                i1++ ;
                                part1 = l_l1 ;
                                l_l1 = part1.Last ;
                                l_l2 = l_l2next ;
                                l_l2next = l_l2.Last ;
                                part1.RightType = EdgeKindModel.ArcLabel.SharedSame ;
                                l_l1.LeftType = EdgeKindModel.ArcLabel.SharedSame ;
                                l_l2.RightType = EdgeKindModel.ArcLabel.SharedSame ;
                                l_l2next.LeftType = EdgeKindModel.ArcLabel.SharedSame ;
                                LinkNodes( this, l_l1, l_l2next ) ;
                                l_l1.StartPoint = l_l2next.StartPoint ;
                            }
                           // As with the reverse case, a run that changed nothing leaves swap true
                           // and the search goes on to the next ring.
                           break ;
                        }

                        // rng is cleared whenever a tested vertex is already linked to an end of
                        // the opposite segment, and then the crossing test below is skipped.
                        loop3 = false ;

                        prr = null ;
                        mind = 0 ;
                        rng = true ;
                        // Unset candidate distances stay at Double.MaxValue, so they cannot win
                        // the nearest-candidate choice.
                        d43 = Double.MaxValue ;
                        d4n = Double.MaxValue ;

                        // A vertex with links in Child is tested only if it is not already
                        // linked, through AreLinked, to either end of the opposite segment.
                        if ( l_l2.Child == null )
                            ok = true ;
                        else
                           if ( !AreLinked( l_l2, part1 ) &&
                             !AreLinked( l_l2, l_l1 ) )
                            ok = true ;
                        else 
                        {
                          ok = false ;
                          rng = false ;
                        }

                        if ( ok )
                        {
                          // d3p is the distance from the other segment's start vertex to the self
                          // segment, as GisLine2Point measures it.
                          d3p = GisDefs.GisLine2Point( part1.StartPoint, l_l1.StartPoint, l_l2.StartPoint )  ;
                          if ( d3p < HalfTolerance )
                          {
                            // A candidate must be nearer the segment than to both segment ends.
                            // For example, d3p 0.2 with d1n 0.5 and d21 3 sets bit 1, and a
                            // distance of exactly 0 is accepted at once.
                            if ( ( d3p == 0 ) || ( ( d3p <= d1n ) && ( d3p <= d21 ) ) ) mind |= 1 ;
                          }
                        }
                        else d3p = Double.MaxValue ;

                        if ( part1.Child == null )
                            ok = true ;
                        else
                            if ( !AreLinked( part1, l_l2 ) &&
                              !AreLinked( part1, l_l2next ) )
                            ok = true ;
                        else 
                        {
                          ok = false ;
                          rng = false ;
                        }

                        if ( ok )
                        {
                          // d3n is the distance from the self segment's start vertex to the other
                          // segment.
                          d3n = GisDefs.GisLine2Point( l_l2.StartPoint, l_l2next.StartPoint, part1.StartPoint )  ;
                          if ( d3n < HalfTolerance )
                          {
                            if ( ( d3n == 0 ) || ( ( d3n <= d1n ) && ( d3n <= d12 ) ) ) mind |= 4 ;
                          }
                        }
                        else d3n = Double.MaxValue ;

                        // The end vertices l_l2next and l_l1 are tested only when neither start
                        // vertex qualified.
                        if ( mind == 0 )
                        {
                            if ( l_l2next.Child == null )
                                ok = true ;
                            else
                                if ( !AreLinked( l_l2next, part1 ) &&
                                  !AreLinked( l_l2next, l_l1 ) )
                                ok = true ;
                             else 
                             {
                               ok = false ;
                               rng = false ;
                             }

                            if ( ok )
                            {
                              d4n = GisDefs.GisLine2Point( part1.StartPoint, l_l1.StartPoint, l_l2next.StartPoint )  ;
                              if ( d4n < HalfTolerance )
                              {
                                if ( ( d4n == 0 ) || ( ( d4n <= d12 ) && ( d4n <= d2n ) ) ) 
                                {
                                     // If the vertex after l_l2next lies even nearer the self
                                     // segment, or l_l2next lies nearer the previous self segment,
                                     // this pair is skipped and left to the closer pairing. These
                                     // checks are made only when l_l2next is not the last node.
                                     if ( ( n1 < other.Nodes.Count - 1 ) &&
                                        ( GisDefs.GisLine2Point( part1.StartPoint, l_l1.StartPoint, l_l2next.Last.StartPoint ) < d4n ) )
                                            continue ;
                                     if ( ( n1 < other.Nodes.Count - 1 ) &&
                                        ( GisDefs.GisLine2Point( part1.Sibling.StartPoint, part1.StartPoint, l_l2next.StartPoint ) < d4n ) )
                                            continue ;
                                    mind |= 2 ;
                                }
                              }
                            }

                            // The l_l1 test runs only when l_l1's Last link points to l_l1 itself.
                            if ( Object.Equals( l_l1.Last, l_l1 ) )
                            {
                                if ( l_l1.Child == null )
                                    ok = true ;
                                else
                                    if ( !AreLinked( l_l1, l_l2 ) &&
                                      !AreLinked( l_l1, l_l2next ) )
                                    ok = true ;
                                else 
                                {
                                  ok = false ;
                                  rng = false ;
                                }
                                if ( ok )
                                {
                                  d43 = GisDefs.GisLine2Point( l_l2.StartPoint, l_l2next.StartPoint, l_l1.StartPoint)  ;
                                  if ( d43 < HalfTolerance )
                                  {
                                    if ( ( d43 == 0 ) || ( ( d43 <= d21 ) && ( d4n <= d2n ) ) )
                                    {
                                         // As for bit 2, a closer vertex after l_l1, or a closer
                                         // previous other segment, makes this pair be skipped.
                                         if ( ( n2 < t.Nodes.Count - 1 ) &&
                                            ( GisDefs.GisLine2Point( l_l2.StartPoint, l_l2next.StartPoint, l_l1.Last.StartPoint ) < d43 ) )
                                                continue ;
                                         if ( ( n2 < t.Nodes.Count - 1 ) &&
                                            ( GisDefs.GisLine2Point( l_l2.Sibling.StartPoint, l_l2.StartPoint, l_l1.StartPoint ) < d43 ) )
                                                continue ;
                                        mind |= 8 ;
                                    }
                                  }
                                }
                            }
                        }

                        // Among the flagged candidates the nearest is kept in prr and extent. The
                        // flags of the candidates it beat are cleared as it goes.
                        if ( mind != 0 )
                        {
                            if ( ( mind & 1 ) != 0 )
                            {
                               extent = l_l2.StartPoint ;
                               prr    = l_l2 ;
                               d13    = d3p ;
                            }
                            else d13 = Double.MaxValue ;

                            if ( ( mind & 2 ) != 0 )
                            {
                                // For example, with d3p 0.3 and d4n 0.1, l_l2next replaces l_l2,
                                // mind goes from 3 to 2, and d13 becomes 0.1.
                                if ( ( d4n < d13 ) )
                                {
                                   extent = l_l2next.StartPoint ;
                                   prr    = l_l2next ;
                                   mind   = (ushort)( mind & 0xffFE ) ;
                                   d13    = d4n ;
                                }
                                else  mind   = (ushort)( mind & 0xffFD ) ;
                            }

                            if ( ( mind & 4 ) != 0 )
                            {
                                if ( d3n < d13 )
                                {
                                    extent  = part1.StartPoint ;
                                    prr     = part1 ;
                                    // Masking with 0xFFFC clears bits 1 and 2, because part1 beat
                                    // whichever other vertex was held before.
                                    mind    = (ushort)( mind & 0xffFC ) ;
                                    d13     = d3n ;
                                }
                                else mind   = (ushort)( mind & 0xffFB ) ;
                            }

                            // Bit 8 is weighed against d13, which by now holds the best distance
                            // found so far.
                            if ( ( mind & 8 ) != 0 )
                              if ( d43 < d13 )
                              {
                                  extent = l_l1.StartPoint ;
                                  prr    = l_l1 ;
                              }
                            loop3 = true ;
                        }

                        // With no vertex candidate and no existing links in the way, the true
                        // crossing of the two segments is looked for.
                        if ( ( !loop3 ) && ( rng ) )
                        {
                            line1.A = part1.StartPoint;
                            line1.B = l_l1.StartPoint;
                            line2.A = l_l2.StartPoint;
                            line2.B = l_l2next.StartPoint;
                            // On success extent holds the crossing point, and prr stays null
                            // unless the crossing lies within HalfTolerance of l_l1.
                            if ( GisLayerVector.GisGetLinesCrossing( line1, line2, ref extent ) )
                            {
                                if ( !Object.Equals( l_l1.Last, l_l1 ) )
                                {
                                    d24 = GisDefs.GisPoint2Point( extent, l_l1.StartPoint ) ;
                                    if ( d24 < HalfTolerance )
                                    {
                                       prr   = l_l1 ;
                                       // l_l1 is moved onto the crossing, and it serves as the
                                       // self-side vertex of the match.
                                       l_l1.StartPoint = extent ;
                                     }
                                 }
                                 loop3 = true ;
                            }
                        }

                        if ( loop3 )
                        {
                            // When prr is not already a self vertex, a self-side vertex has to be
                            // found or made, and prrCrossPoint holds it.
                            if ( !Object.Equals( prr , part1 ) && !Object.Equals( prr, l_l1 ) )
                            {
                                prrCrossPoint = null ;

                                if ( prr != null )
                                    if ( prr.Child != null )
                                {
                                    // A linked target vertex next to the previous or next self
                                    // vertex causes the degenerate self vertex between them to be
                                    // removed. Nodes and the segment extents are rebuilt for each
                                    // deleted index, and the resume index steps back one.
                                    if ( AreLinked( prr, part1 ) ||
                                        AreLinked( prr, l_l1 ) )
                                        continue ;

                                    // This handles the case where prr is linked to the vertex
                                    // before part1.
                                    if ( !Object.Equals( part1.Sibling, part1 ) && !Object.Equals( l_l1, l_l1.Last ) &&
                                         AreLinked( prr, part1.Sibling ) )
                                    {
                                        // Only an unmarked part1 (LeftType 0) is removed.
                                        // Otherwise the break leaves swap true and the search goes
                                        // on to the next other ring.
                                        if ( part1.LeftType == 0 )
                                        {
                                            if ( part1.Child != null )
                                                UnlinkNode( part1 ) ;
                                            part1 = part1.Sibling ;
                                            // The old part1, reached through l_l1.Sibling, is
                                            // freed, and its previous vertex is joined directly to
                                            // l_l1.
                                            toFree = l_l1.Sibling ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            l_l1.Sibling = toFree as Objects.DelphiObject ;
                                            l_l1.Sibling = part1 ;
                                            part1.Last = l_l1 ;

                                            swap = false ;
                                            // The removed vertex was at index i2. Its buffered
                                            // extents are rebuilt from that index.
                                            t.Nodes.Delete( i2 ) ;
                                            t.UpdateExtents( Tolerance3, i2, false ) ;
                                            // If the joined vertices now lie within HalfTolerance
                                            // of each other, l_l1 is removed as well.
                                            if ( GisDefs.GisPoint2Point( l_l1.StartPoint, part1.StartPoint ) < HalfTolerance )
                                            {
                                                if ( l_l1.Child != null )
                                                    UnlinkNode( l_l1 ) ;
                                                l_l1 = l_l1.Last ;
                                                toFree = l_l1.Sibling ;
                                                GisDefs.FreeObject( ref toFree ) ;
                                                l_l1.Sibling = toFree as Objects.DelphiObject ;
                                                l_l1.Sibling = part1 ;
                                                part1.Last = l_l1 ;
                                                // After the first deletion, l_l1 has moved down to
                                                // index i2, unless it was node 0. In that case it is
                                                // still at index n2, which is 0.
                                                if ( n2 != 0 )
                                                {
                                                   t.Nodes.Delete( i2 ) ;
                                                   t.UpdateExtents( Tolerance3, i2, false ) ;
                                                }
                                                else
                                                {
                                                   t.Nodes.Delete( n2 ) ;
                                                   t.UpdateExtents( Tolerance3, n2, false ) ;
                                                }
                                            }
                                            // The resume index steps back one because the list
                                            // lost an entry before it.
                                            i1--;
                                            if ( i1 < 0 ) i1 = 0 ;
                                        }
                                        break ;
                                    }

                                    // This handles the case where prr is linked to the vertex
                                    // after l_l1. Whichever of l_l1 or part1 has no links is
                                    // removed; if both have links, nothing changes.
                                    if ( !Object.Equals( l_l1.Last, l_l1 ) && !Object.Equals( part1, part1.Sibling ) &&
                                         AreLinked( prr, l_l1.Last ) )
                                    {
                                        if ( l_l1.Child == null )
                                        {
                                            l_l1 = l_l1.Last ;
                                            toFree = l_l1.Sibling ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            l_l1.Sibling = toFree as Objects.DelphiObject ;
                                            l_l1.Sibling = part1 ;
                                            part1.Last = l_l1 ;
                                            swap = false ;
                                            // The removed l_l1 was at index n2.
                                            t.Nodes.Delete( n2 ) ;
                                            t.UpdateExtents( Tolerance3, n2, false ) ;
                                        }
                                        else
                                            if ( part1.Child == null )
                                        {
                                            part1 = part1.Sibling ;
                                            toFree = part1.Last ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            part1.Last = toFree as Objects.DelphiObject ;
                                            part1.Last = l_l1 ;
                                            l_l1.Sibling = part1 ;
                                            swap = false ;
                                            // The removed part1 was at index i2.
                                            t.Nodes.Delete( i2 ) ;
                                            t.UpdateExtents( Tolerance3, i2, false ) ;
                                        }
                                        else
                                           swap = true ;
                                    }
                                    // A removal has been made, so the pass restarts.
                                    if ( !swap ) break ;

                                }
                                // When prr is an end of the other segment, its distances to part1
                                // and l_l1 were already measured above and are reused.
                                if ( Object.Equals( prr, l_l2 ) )
                                {
                                    d23 = d1n ;
                                    d24 = d21 ;
                                }
                                else
                                if ( Object.Equals( prr, l_l2next ) )
                                {
                                    d23 = d12 ;
                                    d24 = d2n ;
                                }
                                else
                                {
                                    d23 = GisDefs.GisPoint2Point( extent, part1.StartPoint ) ;
                                    d24 = GisDefs.GisPoint2Point( extent, l_l1.StartPoint ) ;
                                }
                                // The nearer self end is used if it lies within HalfTolerance. For
                                // example, d23 0.05 and d24 4 choose part1.
                                if ( d23 < d24 )
                                {
                                  if ( d23 < HalfTolerance )
                                  {
                                    if ( prr != null )
                                    {
                                        // The other vertex prr is moved onto the self vertex, so
                                        // the two share coordinates.
                                        prr.StartPoint = part1.StartPoint ;
                                    }
                                    else
                                    {
                                        extent   = part1.StartPoint ;
                                        prr      = part1 ;
                                    }

                                    // An existing self vertex serves as the match, and nothing is
                                    // inserted.
                                    prrCrossPoint = part1 ;
                                  }
                                }
                                else
                                {
                                    if ( d24 < HalfTolerance )
                                    {
                                      if ( prr != null )
                                      {
                                          prr.StartPoint = l_l1.StartPoint ;
                                      }
                                      else
                                      {
                                          extent   = l_l1.StartPoint ;
                                          prr      = l_l1 ;
                                      }

                                      prrCrossPoint = l_l1 ;
                                    }
                                }

                                // With no self end close enough, a new vertex at extent is spliced
                                // between part1 and l_l1 through its Sibling and Last links.
                                if ( prrCrossPoint == null )
                                {
                                    prrCrossPoint         = new Objects.DelphiObject() ;
                                    prrCrossPoint.EndPoint = extent ;
                                    prrCrossPoint.StartPoint = extent ;
                                    prrCrossPoint.Bounds  = selfShp ;
                                    prrCrossPoint.Sibling = part1 ;
                                    prrCrossPoint.Last = l_l1 ;
                                    part1.Last = prrCrossPoint  ;
                                    l_l1.Sibling = prrCrossPoint  ;
                                    // n2 being 0 means l_l1 is node 0, so the new vertex goes
                                    // after the last node to close the ring.
                                    if ( n2 != 0 )
                                        selfShp.Current.Nodes.Insert( n2, (prrCrossPoint)) ;
                                    else
                                        selfShp.Current.Nodes.Add( (prrCrossPoint)) ;
                                    // Extents are rebuilt from the insertion index, and swap =
                                    // false makes the pass restart over the longer list.
                                    selfShp.Current.UpdateExtents( Tolerance3, n2, true ) ;
                                    swap = false;
                                }
                            }
                            else prrCrossPoint = prr ;

                            // The same steps are then made on the other shape to get its matching
                            // vertex, prrOffsetPoint, using k and n1 in place of i2 and n2.
                            if ( !Object.Equals( prr, l_l2 )
                              && !Object.Equals( prr, l_l2next ) )
                            {

                                prrOffsetPoint = null ;

                                if ( prr != null )
                                  if ( prr.Child != null )
                                {
                                  if ( AreLinked( prr, l_l2 ) ||
                                      AreLinked( prr, l_l2next ) )
                                      continue ;

                                  // This handles the case where prr is linked to the vertex before
                                  // l_l2; the unmarked l_l2 is removed and its previous vertex is
                                  // joined to l_l2next.
                                  if ( !Object.Equals( l_l2.Sibling, l_l2 )
                                    && !Object.Equals( l_l2next, l_l2next.Last )
                                    && AreLinked( prr, l_l2.Sibling ) )
                                  {
                                      if ( l_l2.LeftType == 0 )
                                      {
                                          if ( l_l2.Child != null )
                                              UnlinkNode( l_l2 ) ;
                                          l_l2 = l_l2.Sibling ;
                                          toFree = l_l2next.Sibling ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2next.Sibling = toFree as Objects.DelphiObject ;
                                          l_l2next.Sibling = l_l2 ;
                                          l_l2.Last = l_l2next ;
                                          swap = false ;
                                          other.Nodes.Delete( k ) ;
                                          other.UpdateExtents( Tolerance3, k, false ) ;
                                          if ( !Object.Equals( l_l2next, l_l2next.Last ) )
                                              if ( GisDefs.GisPoint2Point( l_l2next.StartPoint, l_l2.StartPoint ) < HalfTolerance  )
                                              {
                                                  if ( l_l2next.Child != null )
                                                      UnlinkNode( l_l2next ) ;
                                                  l_l2next = l_l2next.Last ;
                                                  toFree = l_l2next.Sibling ;
                                                  GisDefs.FreeObject( ref toFree ) ;
                                                  l_l2next.Sibling = toFree as Objects.DelphiObject ;
                                                  l_l2next.Sibling = l_l2 ;
                                                  l_l2.Last = l_l2next ;

                                                  // After the first deletion, l_l2next has moved down
                                                  // to index k, unless it was node 0.
                                                  if ( n1 != 0 )
                                                  {
                                                     other.Nodes.Delete( k ) ;
                                                     other.UpdateExtents( Tolerance3, k, false ) ;
                                                  }
                                                  else
                                                  {
                                                     other.Nodes.Delete( n1 ) ;
                                                     other.UpdateExtents( Tolerance3, n1, false ) ;
                                                  }
                                              }

                                          // kPos steps back one so that the restart covers the
                                          // shortened ring.
                                          kPos--;
                                          if ( kPos < 0 ) kPos = 0 ;
                                      }

                                     break ;

                                  }

                                  // This handles the case where prr is linked to the vertex after
                                  // l_l2next. Whichever of l_l2next or l_l2 has no links is
                                  // removed.
                                  if ( !Object.Equals( l_l2next.Last, l_l2next ) && !Object.Equals( l_l2, l_l2.Sibling )
                                    && AreLinked( prr, l_l2next.Last ) )
                                  {
                                      if ( l_l2next.Child == null )
                                      {
                                          l_l2next = l_l2next.Last ;
                                          toFree = l_l2next.Sibling ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2next.Sibling = toFree as Objects.DelphiObject ;
                                          l_l2next.Sibling = l_l2 ;
                                          l_l2.Last = l_l2next ;
                                          swap = false ;
                                          other.Nodes.Delete( n1 ) ;
                                          other.UpdateExtents( Tolerance3, n1, false ) ;
                                      }
                                      else
                                          if ( l_l2.Child == null )
                                      {
                                          l_l2 = l_l2.Sibling ;
                                          toFree = l_l2.Last ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2.Last = toFree as Objects.DelphiObject ;
                                          l_l2.Last = l_l2next ;
                                          l_l2next.Sibling = l_l2 ;
                                          swap = false ;
                                          other.Nodes.Delete( k ) ;
                                          other.UpdateExtents( Tolerance3, k, false ) ;
                                      }
                                      else
                                           swap = true ;
                                  }
                                  if ( !swap ) break ;

                                }

                                // When prr is a self vertex, its distances to l_l2 and l_l2next
                                // were already measured above and are reused.
                                if ( Object.Equals( prr, part1 ) )
                                {
                                   d23 = d1n ;
                                   d34 = d12 ;
                                }
                                else
                                if ( Object.Equals( prr, l_l1 ) )
                                {
                                    d23 = d21 ;
                                    d34 = d2n ;
                                }
                                else
                                {
                                  d23 = GisDefs.GisPoint2Point( extent, l_l2.StartPoint ) ;
                                  d34 = GisDefs.GisPoint2Point( extent, l_l2next.StartPoint ) ;
                                }

                                if ( d23 < d34 )
                                {
                                  if ( d23 < HalfTolerance )
                                  {
                                    if ( prr != null )
                                    {
                                      // The nearer other vertex takes prr's coordinates, or the
                                      // crossing point when prr is null.
                                      l_l2.StartPoint = prr.StartPoint ;
                                    }
                                    else 
                                      l_l2.StartPoint = extent ;

                                    prrOffsetPoint = l_l2 ;
                                  }
                                }
                                else
                                {
                                  if ( d34 < HalfTolerance )
                                  {
                                    if ( prr != null )
                                    {
                                      l_l2next.StartPoint = prr.StartPoint ;
                                    }
                                    else
                                    {
                                      l_l2next.StartPoint = extent ;
                                    }

                                    prrOffsetPoint = l_l2next ;

                                  }
                                }

                                if ( prrOffsetPoint == null )
                                {
                                  prrOffsetPoint = new Objects.DelphiObject() ;
                                  // The new other vertex copies prrCrossPoint's coordinates, so
                                  // both outlines get the identical point.
                                  prrOffsetPoint.EndPoint = prrCrossPoint.EndPoint ;
                                  prrOffsetPoint.StartPoint = prrCrossPoint.StartPoint ;
                                  prrOffsetPoint.Bounds  = otherShp ;
                                  prrOffsetPoint.Sibling = l_l2 ;
                                  prrOffsetPoint.Last = l_l2next ;
                                  l_l2.Last = prrOffsetPoint ;
                                  l_l2next.Sibling = prrOffsetPoint ;
                                  // n1 being 0 means l_l2next is node 0, so the new vertex is
                                  // appended to close the ring.
                                  if ( n1 != 0 )
                                      otherShp.Current.Nodes.Insert( n1, (prrOffsetPoint)) ;
                                  else
                                      otherShp.Current.Nodes.Add( (prrOffsetPoint)) ;
                                  other.UpdateExtents( Tolerance3, n1, true ) ;
                                  swap = false ;
                                }
                            }
                            else prrOffsetPoint = prr ;
                            // The vertex on self and the one on other are paired through
                            // LinkNodes.
                            LinkNodes( this, prrOffsetPoint, prrCrossPoint ) ;
                        }

                        // Any change made above ends the scan of this ring at once.
                        if (!swap) break ;
                     }
                     // A ring scanned with no change starts the next ring from its first segment.
                     if ( swap ) kPos = 0 ;
                     else break ;
                  }
                  // A finished ring loop with no change resets jPos, so the next self segment is
                  // tested against every other ring.
                  if ( !swap ) break ;
                  jPos = 0 ;
               }
            } while ( !Aborted && !swap ) ;

            // The do-while has ended either on Aborted or on a pass that changed nothing.
            if ( Aborted ) break ;
            // The finished part's node count goes into elaps, so progress for later parts counts
            // it as done.
            elaps += t.Nodes.Count ;
          }

          // RetryCount is added into BusyCount and then cleared, so progress for a later run
          // builds on the reported total.
          if ( RetryCount != 0 )
          {
            BusyCount += RetryCount   ;
            RetryCount         = 0      ;
          }

          // Both shapes drop their cached data after the scan, since their vertex lists may have
          // changed.
          otherShp.ClearCache() ;
          selfShp.ClearCache() ;

          // The fields are swapped back so that FirstGraph and ClipGraph match what the caller set.
          if ( initSwap ) 
          {
            maySwap      = FirstGraph        ;
            FirstGraph          = ClipGraph ;
            ClipGraph   = maySwap    ;
          }
       }
   }
}
