using System;

namespace LorlaRel.NDK
{
   using LorlaRel.NDK.Units ;

   public partial class TGIS_Topology : IDisposable
   {
       /// <summary>
       /// Snaps the shared boundary of the shapes held in eoj and wrHbSSsStm within tolerance,
       /// inserting crossing vertices into both outlines. The two fields may be exchanged for the
       /// run and are always exchanged back before return, so callers see them in their original
       /// order.
       /// </summary>
       internal void nyZZDK70E()
       {
          TGIS_Point  extent   = default( TGIS_Point ) ;
          TGIS_Extent part1ext = default( TGIS_Extent ) ;
          P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx selfShp  ;
          P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx otherShp ;
          br.aDHp0jf0fZ9xgX5enf5 part1    ;
          br.aDHp0jf0fZ9xgX5enf5 l_l1     ;
          br.aDHp0jf0fZ9xgX5enf5 l_l2     ;
          br.aDHp0jf0fZ9xgX5enf5 l_l2next ;
          int                   n1, n2 ;
          bool                  loop3, ok  ;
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
          ushort  mind ;
          br.aDHp0jf0fZ9xgX5enf5 prr ;
          bool   rng ;
          double d13 ;
          double d23, d24, d34 ;
          double d43 ;
          qchG6nrb7XcnKWtO6VT.Tq1aggr4H28CnN2CQgq t           ;
          qchG6nrb7XcnKWtO6VT.Tq1aggr4H28CnN2CQgq other       ;
          br.aDHp0jf0fZ9xgX5enf5 prrCrossPoint  ;
          br.aDHp0jf0fZ9xgX5enf5 prrOffsetPoint ;
          object maySwap ;
          object toFree ;
          bool initSwap ;
          int shpCount ;
          int progress ;
          long elaps, elNo ;

          // since parts are being destroyed during intersection
          // self must be bigger or equal to other

          selfShp  = eoj        as P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx ;
          otherShp = wrHbSSsStm as P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx ;

          // When self's extent lies strictly inside other's extent, the two are exchanged so that
          // the shape kept as self is never the enclosed one; otherwise the comparison of
          // iufaSihuu decides.
          if ( ( selfShp.fiq.YMin > otherShp.fiq.YMin ) &&
               ( selfShp.fiq.YMax < otherShp.fiq.YMax ) &&
               ( selfShp.fiq.XMin > otherShp.fiq.XMin ) &&
               ( selfShp.fiq.XMax < otherShp.fiq.XMax )
             ) initSwap = true ;
          else
          {
            if ( selfShp.iufaSihuu < otherShp.iufaSihuu ) initSwap = true ;
              else initSwap = false ;
          }

          // The exchange happens before selfShp and otherShp are read again below, so every later
          // step works on the reordered pair.
          if ( initSwap )
          {
            maySwap    = eoj        ;
            eoj        = wrHbSSsStm ;
            wrHbSSsStm = maySwap    ;
          }

          selfShp  = eoj        as P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx ;
          otherShp = wrHbSSsStm as P1UfPwdySbCT9xZNKF1.II5qNIdsp5KlBmP0ywx ;

          // eom is reset before the scan starts.
          eom = 0 ;

          elaps = 0 ;
          progress = 0 ;
          // elNo is the total used as the divisor for progress. elaps grows by each scanned part's
          // vertex count, so i2 + elaps gives the position across all parts.
          elNo  = selfShp.VaIn2a5xN() ;
          shpCount = selfShp.F6ptOB91H - 1 ;
          // Parts of self are visited in order. hqRHJBIYG is set before each part is read through
          // v5vbmijMvm.
          for( int sh = 0 ; sh <= shpCount ;sh++ )
          {
            selfShp.hqRHJBIYG = sh ;
            t = selfShp.v5vbmijMvm[ sh ] as qchG6nrb7XcnKWtO6VT.Tq1aggr4H28CnN2CQgq ;

            // Extent is not the same

            if ( t.dff.YMin > otherShp.fiq.YMax + UJ9bvowMeB )        continue ;
            // Parts whose extent, widened by UJ9bvowMeB, does not reach other's extent are skipped
            // whole, so their segment extents are never built.
            if ( t.dff.YMax < otherShp.fiq.YMin - UJ9bvowMeB )        continue ;
            if ( t.dff.XMin > otherShp.fiq.XMax + UJ9bvowMeB )        continue ;
            if ( t.dff.XMax < otherShp.fiq.XMin - UJ9bvowMeB )        continue ;

            // Segment extents in sMg7Yc8L9 are built lazily, and only for parts that pass the
            // extent test.
            if ( t.sMg7Yc8L9 == null )
               t.FHcPah0k2( UJ9bvowMeB, 0, true ) ;

            // i1, jPos and kPos are resume points. After an edit restarts the scan, the do loop
            // picks up where it stopped instead of going back to the start of the part.
            i1   = 0 ;
            kPos = 0 ;
            jPos = 0 ;
            do
            {
               // swap stays true only if a full pass makes no edit. Any insertion, deletion or
               // snap sets it to false, which breaks out of the inner loops and restarts the do
               // loop from the resume points.
               swap = true ;

               // The do loop ends when the resume index has run past the vertex list, which may
               // have shrunk through deletions.
               if ( i1 >= t.dfh.Count )
                   break ;

               i = i1 ;
               // part1 and l_l1 are the start and end vertices of the current self segment. They
               // are walked along the axiRcqaZo links, not fetched from dfh by index.
               part1 = t.dfh[ i ] as br.aDHp0jf0fZ9xgX5enf5 ;
               l_l1   = part1.axiRcqaZo ;
               i2Last = t.dfh.Count - 1 ;
               for( i2 = i ; i2 <= i2Last ; i2++ )
               {
                  i1   = i2 ;

                  // n2 is the list index of l_l1. It wraps to 0 on the last vertex, so the closing
                  // segment of the ring is included.
                  if ( i2 < t.dfh.Count - 1 )
                     n2 = i2 + 1 ;
                  else
                     n2 = 0 ;

                  // From the second step on, the segment advances one link; on the first step it
                  // was already set above.
                  if ( i2 > i )
                  {
                     part1 = l_l1 ;
                     l_l1  = part1.axiRcqaZo ;
                  }

                  // Extent is not the same

                  if ( t.sMg7Yc8L9[i2].YMin > otherShp.fiq.YMax )
                     break ;
                  // Scanning of this part stops at the first segment whose extent is outside
                  // other's extent.
                  if ( t.sMg7Yc8L9[i2].YMax < otherShp.fiq.YMin )
                     break ;
                  if ( t.sMg7Yc8L9[i2].XMin > otherShp.fiq.XMax )
                     break ;
                  if ( t.sMg7Yc8L9[i2].XMax < otherShp.fiq.XMin )
                     break ;

                  // For example, a segment from (0,0) to (10,5) with tolerance 1 gives the box X
                  // −1..11, Y −1..6.
                  part1ext.YMin   = Math.Min( part1.amp.Y, l_l1.amp.Y ) - UJ9bvowMeB;
                  part1ext.YMax   = Math.Max( part1.amp.Y, l_l1.amp.Y ) + UJ9bvowMeB;
                  part1ext.XMin   = Math.Min( part1.amp.X, l_l1.amp.X ) - UJ9bvowMeB;
                  part1ext.XMax   = Math.Max( part1.amp.X, l_l1.amp.X ) + UJ9bvowMeB;

                  // A segment whose widened box misses other is skipped, but the scan of the part
                  // goes on.
                  if ( otherShp.fiq.YMax < part1ext.YMin ) continue ;
                  if ( otherShp.fiq.YMin > part1ext.YMax ) continue ;
                  if ( otherShp.fiq.XMax < part1ext.XMin ) continue ;
                  if ( otherShp.fiq.XMin > part1ext.XMax ) continue ;

                  // Progress is reported only every 1000 segments. If the handler sets ivQbpXYjHA,
                  // the loops unwind and the part loop exits.
                  if ( o1xb8GZTZ8 )
                  {
                     if ( i2 % 1000 == 0 )
                     {
                         if ( gIvbeLCMZ7 != 0 )
                            progress = (int)( ( gIvbeLCMZ7 ) * ( i2 + elaps ) / ( elNo ) )  ;
                         FOnBusy( this,  new TGIS_BusyEventArgs( cmlbLwBOUL + progress, ARcb377OEI,
                          ivQbpXYjHA ) ) ;
                         if ( ivQbpXYjHA ) break ;
                     }
                  }

                  // The scan of other's parts resumes at jPos.
                  jn = jPos ;
                  jLast = otherShp.F6ptOB91H - 1 ;
                  for( j = jn ; j <= jLast ; j++ )
                  {
                     jPos  = j      ;
                     otherShp.hqRHJBIYG = j ;
                     other  = otherShp.v5vbmijMvm[ j ] as qchG6nrb7XcnKWtO6VT.Tq1aggr4H28CnN2CQgq ;
               
                     // Extents of other's parts are compared only when other has more than one
                     // part; with a single part the whole-shape test above already covers it.
                     if ( otherShp.F6ptOB91H > 1 )
                     {
                       if ( t.dff.YMin > other.dff.YMax + UJ9bvowMeB )  continue ;
                       if ( t.dff.YMax < other.dff.YMin - UJ9bvowMeB )  continue ;
                       if ( t.dff.XMin > other.dff.XMax + UJ9bvowMeB )  continue ;
                       if ( t.dff.XMax < other.dff.XMin - UJ9bvowMeB )  continue ;
                     }

                     // A stale kPos left over from a longer part is reset, and that part is
                     // skipped this round.
                     if ( kPos >= other.dfh.Count )
                     {
                        kPos = 0 ;
                        continue ;
                     }

                     if ( other.sMg7Yc8L9 == null )
                        other.FHcPah0k2( UJ9bvowMeB, 0, true ) ;

                     // l_l2 and l_l2next are the endpoints of other's current segment. n1 is the
                     // list index of l_l2next and wraps to 0 on the last vertex.
                     kn = kPos ;
                     l_l2 = other.dfh[ kn ] as br.aDHp0jf0fZ9xgX5enf5 ;
                     l_l2next   = l_l2.axiRcqaZo      ;
                     kLast = other.dfh.Count - 1 ;
                     for( k = kn ; k <= kLast ; k++ )
                     {
                        kPos  = k ;

                        if ( k < other.dfh.Count - 1 )
                            n1 = k + 1 ;
                        else
                            n1 = 0 ;

                        if ( k > kn ) 
                        {
                           l_l2 = l_l2next ;
                           l_l2next  = l_l2.axiRcqaZo ;
                        }

                        // The scan of other stops at the first segment whose extent misses this
                        // self segment's box.
                        if ( other.sMg7Yc8L9[k].YMin > part1ext.YMax )  break ;
                        if ( other.sMg7Yc8L9[k].YMax < part1ext.YMin )  break ;
                        if ( other.sMg7Yc8L9[k].XMin > part1ext.XMax )  break ;
                        if ( other.sMg7Yc8L9[k].XMax < part1ext.XMin )  break ;

                        // Segments lying wholly on one side of the box are skipped. kPos is
                        // advanced so that a restart does not test them again.
                        if ( ( l_l2.amp.X < part1ext.XMin ) &&
                             ( l_l2next.amp.X < part1ext.XMin ) )
                        {
                          kPos++ ;
                          continue ;
                        }
                        if ( ( l_l2.amp.X > part1ext.XMax ) &&
                             ( l_l2next.amp.X > part1ext.XMax ) )
                        {
                          kPos++ ;
                          continue ;
                        }

                        if ( ( l_l2.amp.Y < part1ext.YMin ) &&
                             ( l_l2next.amp.Y < part1ext.YMin ) )
                        {
                          kPos++ ;
                          continue ;
                        }
                        if ( ( l_l2.amp.Y > part1ext.YMax ) &&
                             ( l_l2next.amp.Y > part1ext.YMax ) )
                        {
                          kPos++ ;
                          continue ;
                        }

                        // Segments whose rPMjnJMIc mark is already set were snapped before and are
                        // skipped.
                        if ( l_l2.rPMjnJMIc != 0 )
                        {
                          kPos++ ;
                          continue ;
                        }

                        d12 = GisDefs.GisPoint2Point( part1.amp, l_l2next.amp )  ;
                        d21 = GisDefs.GisPoint2Point( l_l1.amp, l_l2.amp )  ;

                        // When part1 lies near l_l2next and l_l1 near l_l2, the two segments run
                        // in opposite directions. Self's endpoints are moved onto other's, and all
                        // four are marked with hWWIwocjS so the pair is not matched again.
                        if ( ( d12 < iuKbcDAPu0 ) && ( d21 < iuKbcDAPu0 ) ) 
                        {
                            // A segment already marked in this direction is left as it is.
                            if ( part1.rPMjnJMIc == ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ) continue ;
                            fc650YeWM( this, part1, l_l2next ) ;
                            fc650YeWM( this, l_l1, l_l2 ) ;
                            part1.amp      = l_l2next.amp ;
                            l_l1.amp            = l_l2.amp ;
                            part1.rPMjnJMIc     = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                            l_l1.B0GxS9tZZ      = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                            l_l2.rPMjnJMIc      = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                            l_l2next.B0GxS9tZZ  = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;

                            // The snap is extended along the shared run while the next vertex of
                            // self stays within tolerance of the previous vertex of other. The
                            // loop stops at a self-linked vertex, at an already marked one, or
                            // when i1 reaches the vertex count.
                            while ( ( GisDefs.GisPoint2Point( l_l1.axiRcqaZo.amp, l_l2.Q1PBAc6lk.amp )
                                     < iuKbcDAPu0 ) && (  i1 < t.dfh.Count ) )
                            {
                                if ( Object.Equals( l_l1.axiRcqaZo, l_l1 ) ||
                                     Object.Equals( l_l2.Q1PBAc6lk, l_l2 )
                                    ) break ;

                                swap = false ;
                                if ( l_l1.rPMjnJMIc == ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS )
                                 break ;
                                i1++ ;
                                part1 = l_l1 ;
                                l_l1 = part1.axiRcqaZo ;
                                l_l2next = l_l2 ;
                                l_l2 = l_l2next.Q1PBAc6lk ;
                                part1.rPMjnJMIc = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                                l_l1.B0GxS9tZZ = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                                l_l2.rPMjnJMIc = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                                l_l2next.B0GxS9tZZ = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.hWWIwocjS ;
                                fc650YeWM( this, l_l1, l_l2 ) ;
                                l_l1.amp = l_l2.amp ;
                            }
                            // After a run snap, the search for this self segment ends.
                            break ;
                        }

                        d1n = GisDefs.GisPoint2Point( part1.amp, l_l2.amp )  ;
                        d2n = GisDefs.GisPoint2Point( l_l1.amp, l_l2next.amp )  ;

                        // Same-direction match: part1 lies near l_l2 and l_l1 near l_l2next. The
                        // snap and the run walk mirror the case above but use the erWfSML41 mark
                        // and advance both outlines forward.
                        if ( ( d1n < iuKbcDAPu0 ) && ( d2n < iuKbcDAPu0 ) )
                        {
                            if ( part1.rPMjnJMIc == ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ) continue ;
                            fc650YeWM( this, part1, l_l2 ) ;
                            fc650YeWM( this, l_l1, l_l2next ) ;
                            part1.amp        = l_l2.amp ;
                            l_l1.amp              = l_l2next.amp ;
                            part1.rPMjnJMIc       = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                            l_l1.B0GxS9tZZ        = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                            l_l2.rPMjnJMIc        = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                            l_l2next.B0GxS9tZZ    = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;

                            while ( ( GisDefs.GisPoint2Point( l_l1.axiRcqaZo.amp, l_l2next.axiRcqaZo.amp )
                                     < iuKbcDAPu0 ) && ( i1 < t.dfh.Count )
                                  )
                            {
                                if ( Object.Equals( l_l1.axiRcqaZo, l_l1 ) ||
                                     Object.Equals( l_l2next.axiRcqaZo, l_l2 )
                                    ) break ;

                                swap = false ;
                                if ( l_l1.rPMjnJMIc == ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 )
                                    break ;
                                i1++ ;
                                part1 = l_l1 ;
                                l_l1 = part1.axiRcqaZo ;
                                l_l2 = l_l2next ;
                                l_l2next = l_l2.axiRcqaZo ;
                                part1.rPMjnJMIc = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                                l_l1.B0GxS9tZZ = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                                l_l2.rPMjnJMIc = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                                l_l2next.B0GxS9tZZ = ULNyYBrj1ZALlUX4Bmk.LE1rQYrTjLUt21FFIRB.erWfSML41 ;
                                fc650YeWM( this, l_l1, l_l2next ) ;
                                l_l1.amp = l_l2next.amp ;
                            }
                           break ;
                        }

                        // mind collects candidate vertex-to-segment snaps. Bit 1 is l_l2 onto
                        // self, bit 4 is part1 onto other, bit 2 is l_l2next onto self, and bit 8
                        // is l_l1 onto other. rng stays true only if no linked vertex blocked a
                        // test, and only then is a true crossing searched.
                        loop3 = false ;

                        prr = null ;
                        mind = 0 ;
                        rng = true ;
                        d43 = LiQbY7tXVw ;
                        d4n = LiQbY7tXVw ;

                        // A vertex with links in n0Bc6IBlB is tested only if it is not already
                        // linked, through F2Xjt7XRk, to either end of the opposite segment.
                        if ( l_l2.n0Bc6IBlB == null )
                            ok = true ;
                        else
                           if ( !F2Xjt7XRk( l_l2, part1 ) &&
                             !F2Xjt7XRk( l_l2, l_l1 ) )
                            ok = true ;
                        else 
                        {
                          ok = false ;
                          rng = false ;
                        }

                        if ( ok )
                        {
                          d3p = GisDefs.GisLine2Point( part1.amp, l_l1.amp, l_l2.amp )  ;
                          if ( d3p < iuKbcDAPu0 )
                          {
                            // A vertex counts only if its distance to the line is zero or no
                            // greater than its distance to the segment's endpoints, so that an
                            // endpoint snap is preferred.
                            if ( ( d3p == 0 ) || ( ( d3p <= d1n ) && ( d3p <= d21 ) ) ) mind |= 1 ;
                          }
                        }
                        else d3p = LiQbY7tXVw ;

                        if ( part1.n0Bc6IBlB == null )
                            ok = true ;
                        else
                            if ( !F2Xjt7XRk( part1, l_l2 ) &&
                              !F2Xjt7XRk( part1, l_l2next ) )
                            ok = true ;
                        else 
                        {
                          ok = false ;
                          rng = false ;
                        }

                        if ( ok )
                        {
                          d3n = GisDefs.GisLine2Point( l_l2.amp, l_l2next.amp, part1.amp )  ;
                          if ( d3n < iuKbcDAPu0 )
                          {
                            if ( ( d3n == 0 ) || ( ( d3n <= d1n ) && ( d3n <= d12 ) ) ) mind |= 4 ;
                          }
                        }
                        else d3n = LiQbY7tXVw ;

                        // The l_l2next and l_l1 candidates are tested only when neither l_l2 nor
                        // part1 qualified.
                        if ( mind == 0 )
                        {
                            if ( l_l2next.n0Bc6IBlB == null )
                                ok = true ;
                            else
                                if ( !F2Xjt7XRk( l_l2next, part1 ) &&
                                  !F2Xjt7XRk( l_l2next, l_l1 ) )
                                ok = true ;
                             else 
                             {
                               ok = false ;
                               rng = false ;
                             }

                            if ( ok )
                            {
                              d4n = GisDefs.GisLine2Point( part1.amp, l_l1.amp, l_l2next.amp )  ;
                              if ( d4n < iuKbcDAPu0 )
                              {
                                if ( ( d4n == 0 ) || ( ( d4n <= d12 ) && ( d4n <= d2n ) ) ) 
                                {
                                     // The candidate is skipped if the following vertex of other,
                                     // or the previous segment of self, lies closer. The later
                                     // pass then snaps the better pair.
                                     if ( ( n1 < other.dfh.Count - 1 ) &&
                                        ( GisDefs.GisLine2Point( part1.amp, l_l1.amp, l_l2next.axiRcqaZo.amp ) < d4n ) )
                                            continue ;
                                     if ( ( n1 < other.dfh.Count - 1 ) &&
                                        ( GisDefs.GisLine2Point( part1.Q1PBAc6lk.amp, part1.amp, l_l2next.amp ) < d4n ) )
                                            continue ;
                                    mind |= 2 ;
                                }
                              }
                            }

                            // The l_l1 candidate is tested only when l_l1 links to itself.
                            if ( Object.Equals( l_l1.axiRcqaZo, l_l1 ) )
                            {
                                if ( l_l1.n0Bc6IBlB == null )
                                    ok = true ;
                                else
                                    if ( !F2Xjt7XRk( l_l1, l_l2 ) &&
                                      !F2Xjt7XRk( l_l1, l_l2next ) )
                                    ok = true ;
                                else 
                                {
                                  ok = false ;
                                  rng = false ;
                                }
                                if ( ok )
                                {
                                  d43 = GisDefs.GisLine2Point( l_l2.amp, l_l2next.amp, l_l1.amp)  ;
                                  if ( d43 < iuKbcDAPu0 )
                                  {
                                    if ( ( d43 == 0 ) || ( ( d43 <= d21 ) && ( d4n <= d2n ) ) )
                                    {
                                         if ( ( n2 < t.dfh.Count - 1 ) &&
                                            ( GisDefs.GisLine2Point( l_l2.amp, l_l2next.amp, l_l1.axiRcqaZo.amp ) < d43 ) )
                                                continue ;
                                         if ( ( n2 < t.dfh.Count - 1 ) &&
                                            ( GisDefs.GisLine2Point( l_l2.Q1PBAc6lk.amp, l_l2.amp, l_l1.amp ) < d43 ) )
                                                continue ;
                                        mind |= 8 ;
                                    }
                                  }
                                }
                            }
                        }

                        // Of the candidates, the one at the smallest distance wins. Its vertex
                        // becomes prr and its position becomes extent, and the weaker bits are
                        // cleared. Bit 8 is not cleared.
                        if ( mind != 0 )
                        {
                            if ( ( mind & 1 ) != 0 )
                            {
                               extent = l_l2.amp ;
                               prr    = l_l2 ;
                               d13    = d3p ;
                            }
                            else d13 = LiQbY7tXVw ;

                            if ( ( mind & 2 ) != 0 )
                            {
                                if ( ( d4n < d13 ) )
                                {
                                   extent = l_l2next.amp ;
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
                                    extent  = part1.amp ;
                                    prr     = part1 ;
                                    mind    = (ushort)( mind & 0xffFC ) ;
                                    d13     = d3n ;
                                }
                                else mind   = (ushort)( mind & 0xffFB ) ;
                            }

                            if ( ( mind & 8 ) != 0 )
                              if ( d43 < d13 )
                              {
                                  extent = l_l1.amp ;
                                  prr    = l_l1 ;
                              }
                            loop3 = true ;
                        }

                        // With no vertex snap, a real intersection of the two segments is sought.
                        // If the crossing lies within tolerance of l_l1, l_l1 is moved onto it and
                        // reused.
                        if ( ( !loop3 ) && ( rng ) )
                        {
                            line1.A = part1.amp;
                            line1.B = l_l1.amp;
                            line2.A = l_l2.amp;
                            line2.B = l_l2next.amp;
                            if ( GisLayerVector.GisGetLinesCrossing( line1, line2, ref extent ) )
                            {
                                if ( !Object.Equals( l_l1.axiRcqaZo, l_l1 ) )
                                {
                                    d24 = GisDefs.GisPoint2Point( extent, l_l1.amp ) ;
                                    if ( d24 < iuKbcDAPu0 )
                                    {
                                       prr   = l_l1 ;
                                       l_l1.amp = extent ;
                                     }
                                 }
                                 loop3 = true ;
                            }
                        }

                        if ( loop3 )
                        {
                            // If the snap target is not already a self vertex, self must gain a
                            // vertex at extent or reuse a nearby one.
                            if ( !Object.Equals( prr , part1 ) && !Object.Equals( prr, l_l1 ) )
                            {
                                prrCrossPoint = null ;

                                if ( prr != null )
                                    if ( prr.n0Bc6IBlB != null )
                                {
                                    // A linked target vertex next to the previous or next self
                                    // vertex causes the degenerate self vertex between them to be
                                    // removed. dfh and the segment extents are rebuilt for each
                                    // deleted index, and the resume index steps back one.
                                    if ( F2Xjt7XRk( prr, part1 ) ||
                                        F2Xjt7XRk( prr, l_l1 ) )
                                        continue ;

                                    if ( !Object.Equals( part1.Q1PBAc6lk, part1 ) && !Object.Equals( l_l1, l_l1.axiRcqaZo ) &&
                                         F2Xjt7XRk( prr, part1.Q1PBAc6lk ) )
                                    {
                                        if ( part1.B0GxS9tZZ == 0 )
                                        {
                                            if ( part1.n0Bc6IBlB != null )
                                                tCstGJjoF( part1 ) ;
                                            part1 = part1.Q1PBAc6lk ;
                                            toFree = l_l1.Q1PBAc6lk ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            l_l1.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                            l_l1.Q1PBAc6lk = part1 ;
                                            part1.axiRcqaZo = l_l1 ;

                                            swap = false ;
                                            t.dfh.Delete( i2 ) ;
                                            t.FHcPah0k2( UJ9bvowMeB, i2, false ) ;
                                            if ( GisDefs.GisPoint2Point( l_l1.amp, part1.amp ) < iuKbcDAPu0 )
                                            {
                                                if ( l_l1.n0Bc6IBlB != null )
                                                    tCstGJjoF( l_l1 ) ;
                                                l_l1 = l_l1.axiRcqaZo ;
                                                toFree = l_l1.Q1PBAc6lk ;
                                                GisDefs.FreeObject( ref toFree ) ;
                                                l_l1.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                                l_l1.Q1PBAc6lk = part1 ;
                                                part1.axiRcqaZo = l_l1 ;
                                                if ( n2 != 0 )
                                                {
                                                   t.dfh.Delete( i2 ) ;
                                                   t.FHcPah0k2( UJ9bvowMeB, i2, false ) ;
                                                }
                                                else
                                                {
                                                   t.dfh.Delete( n2 ) ;
                                                   t.FHcPah0k2( UJ9bvowMeB, n2, false ) ;
                                                }
                                            }
                                            i1--;
                                            if ( i1 < 0 ) i1 = 0 ;
                                        }
                                        break ;
                                    }

                                    if ( !Object.Equals( l_l1.axiRcqaZo, l_l1 ) && !Object.Equals( part1, part1.Q1PBAc6lk ) &&
                                         F2Xjt7XRk( prr, l_l1.axiRcqaZo ) )
                                    {
                                        if ( l_l1.n0Bc6IBlB == null )
                                        {
                                            l_l1 = l_l1.axiRcqaZo ;
                                            toFree = l_l1.Q1PBAc6lk ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            l_l1.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                            l_l1.Q1PBAc6lk = part1 ;
                                            part1.axiRcqaZo = l_l1 ;
                                            swap = false ;
                                            t.dfh.Delete( n2 ) ;
                                            t.FHcPah0k2( UJ9bvowMeB, n2, false ) ;
                                        }
                                        else
                                            if ( part1.n0Bc6IBlB == null )
                                        {
                                            part1 = part1.Q1PBAc6lk ;
                                            toFree = part1.axiRcqaZo ;
                                            GisDefs.FreeObject( ref toFree ) ;
                                            part1.axiRcqaZo = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                            part1.axiRcqaZo = l_l1 ;
                                            l_l1.Q1PBAc6lk = part1 ;
                                            swap = false ;
                                            t.dfh.Delete( i2 ) ;
                                            t.FHcPah0k2( UJ9bvowMeB, i2, false ) ;
                                        }
                                        else
                                           swap = true ;
                                    }
                                    if ( !swap ) break ;

                                }
                                // Distances from the target to self's ends reuse values computed
                                // earlier when the target is one of other's endpoints.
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
                                    d23 = GisDefs.GisPoint2Point( extent, part1.amp ) ;
                                    d24 = GisDefs.GisPoint2Point( extent, l_l1.amp ) ;
                                }
                                // The nearer self endpoint within tolerance is reused. The target
                                // is moved onto it, or, when there is no target, it becomes the
                                // target.
                                if ( d23 < d24 )
                                {
                                  if ( d23 < iuKbcDAPu0 )
                                  {
                                    if ( prr != null )
                                    {
                                        prr.amp = part1.amp ;
                                    }
                                    else
                                    {
                                        extent   = part1.amp ;
                                        prr      = part1 ;
                                    }

                                    prrCrossPoint = part1 ;
                                  }
                                }
                                else
                                {
                                    if ( d24 < iuKbcDAPu0 )
                                    {
                                      if ( prr != null )
                                      {
                                          prr.amp = l_l1.amp ;
                                      }
                                      else
                                      {
                                          extent   = l_l1.amp ;
                                          prr      = l_l1 ;
                                      }

                                      prrCrossPoint = l_l1 ;
                                    }
                                }

                                // Otherwise a new vertex at extent, owned by selfShp, is spliced
                                // between part1 and l_l1 at index n2, or appended when n2 wraps to
                                // 0.
                                if ( prrCrossPoint == null )
                                {
                                    prrCrossPoint         = new br.aDHp0jf0fZ9xgX5enf5() ;
                                    prrCrossPoint.amq = extent ;
                                    prrCrossPoint.amp = extent ;
                                    prrCrossPoint.amr  = selfShp ;
                                    prrCrossPoint.Q1PBAc6lk = part1 ;
                                    prrCrossPoint.axiRcqaZo = l_l1 ;
                                    part1.axiRcqaZo = prrCrossPoint  ;
                                    l_l1.Q1PBAc6lk = prrCrossPoint  ;
                                    if ( n2 != 0 )
                                        selfShp.vmqZZbcO1.dfh.Insert( n2, (prrCrossPoint)) ;
                                    else
                                        selfShp.vmqZZbcO1.dfh.Add( (prrCrossPoint)) ;
                                    selfShp.vmqZZbcO1.FHcPah0k2( UJ9bvowMeB, n2, true ) ;
                                    swap = false;
                                }
                            }
                            else prrCrossPoint = prr ;

                            // The same step is taken for other: a vertex is reused or inserted so
                            // that both outlines carry the shared point.
                            if ( !Object.Equals( prr, l_l2 )
                              && !Object.Equals( prr, l_l2next ) )
                            {

                                prrOffsetPoint = null ;

                                if ( prr != null )
                                  if ( prr.n0Bc6IBlB != null )
                                {
                                  if ( F2Xjt7XRk( prr, l_l2 ) ||
                                      F2Xjt7XRk( prr, l_l2next ) )
                                      continue ;

                                  // The degenerate vertex of other is removed as on the self side.
                                  // kPos steps back so the rescan covers the merged segment.
                                  if ( !Object.Equals( l_l2.Q1PBAc6lk, l_l2 )
                                    && !Object.Equals( l_l2next, l_l2next.axiRcqaZo )
                                    && F2Xjt7XRk( prr, l_l2.Q1PBAc6lk ) )
                                  {
                                      if ( l_l2.B0GxS9tZZ == 0 )
                                      {
                                          if ( l_l2.n0Bc6IBlB != null )
                                              tCstGJjoF( l_l2 ) ;
                                          l_l2 = l_l2.Q1PBAc6lk ;
                                          toFree = l_l2next.Q1PBAc6lk ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2next.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                          l_l2next.Q1PBAc6lk = l_l2 ;
                                          l_l2.axiRcqaZo = l_l2next ;
                                          swap = false ;
                                          other.dfh.Delete( k ) ;
                                          other.FHcPah0k2( UJ9bvowMeB, k, false ) ;
                                          if ( !Object.Equals( l_l2next, l_l2next.axiRcqaZo ) )
                                              if ( GisDefs.GisPoint2Point( l_l2next.amp, l_l2.amp ) < iuKbcDAPu0  )
                                              {
                                                  if ( l_l2next.n0Bc6IBlB != null )
                                                      tCstGJjoF( l_l2next ) ;
                                                  l_l2next = l_l2next.axiRcqaZo ;
                                                  toFree = l_l2next.Q1PBAc6lk ;
                                                  GisDefs.FreeObject( ref toFree ) ;
                                                  l_l2next.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                                  l_l2next.Q1PBAc6lk = l_l2 ;
                                                  l_l2.axiRcqaZo = l_l2next ;

                                                  if ( n1 != 0 )
                                                  {
                                                     other.dfh.Delete( k ) ;
                                                     other.FHcPah0k2( UJ9bvowMeB, k, false ) ;
                                                  }
                                                  else
                                                  {
                                                     other.dfh.Delete( n1 ) ;
                                                     other.FHcPah0k2( UJ9bvowMeB, n1, false ) ;
                                                  }
                                              }

                                          kPos--;
                                          if ( kPos < 0 ) kPos = 0 ;
                                      }

                                     break ;

                                  }

                                  if ( !Object.Equals( l_l2next.axiRcqaZo, l_l2next ) && !Object.Equals( l_l2, l_l2.Q1PBAc6lk )
                                    && F2Xjt7XRk( prr, l_l2next.axiRcqaZo ) )
                                  {
                                      if ( l_l2next.n0Bc6IBlB == null )
                                      {
                                          l_l2next = l_l2next.axiRcqaZo ;
                                          toFree = l_l2next.Q1PBAc6lk ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2next.Q1PBAc6lk = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                          l_l2next.Q1PBAc6lk = l_l2 ;
                                          l_l2.axiRcqaZo = l_l2next ;
                                          swap = false ;
                                          other.dfh.Delete( n1 ) ;
                                          other.FHcPah0k2( UJ9bvowMeB, n1, false ) ;
                                      }
                                      else
                                          if ( l_l2.n0Bc6IBlB == null )
                                      {
                                          l_l2 = l_l2.Q1PBAc6lk ;
                                          toFree = l_l2.axiRcqaZo ;
                                          GisDefs.FreeObject( ref toFree ) ;
                                          l_l2.axiRcqaZo = toFree as br.aDHp0jf0fZ9xgX5enf5 ;
                                          l_l2.axiRcqaZo = l_l2next ;
                                          l_l2next.Q1PBAc6lk = l_l2 ;
                                          swap = false ;
                                          other.dfh.Delete( k ) ;
                                          other.FHcPah0k2( UJ9bvowMeB, k, false ) ;
                                      }
                                      else
                                           swap = true ;
                                  }
                                  if ( !swap ) break ;

                                }

                                // For a target on self, the distances to other's ends reuse the
                                // values computed earlier.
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
                                  d23 = GisDefs.GisPoint2Point( extent, l_l2.amp ) ;
                                  d34 = GisDefs.GisPoint2Point( extent, l_l2next.amp ) ;
                                }

                                if ( d23 < d34 )
                                {
                                  if ( d23 < iuKbcDAPu0 )
                                  {
                                    if ( prr != null )
                                    {
                                      l_l2.amp = prr.amp ;
                                    }
                                    else 
                                      l_l2.amp = extent ;

                                    prrOffsetPoint = l_l2 ;
                                  }
                                }
                                else
                                {
                                  if ( d34 < iuKbcDAPu0 )
                                  {
                                    if ( prr != null )
                                    {
                                      l_l2next.amp = prr.amp ;
                                    }
                                    else
                                    {
                                      l_l2next.amp = extent ;
                                    }

                                    prrOffsetPoint = l_l2next ;

                                  }
                                }

                                // A new vertex on other copies the cross point's position and is
                                // inserted at n1, or appended when n1 is 0.
                                if ( prrOffsetPoint == null )
                                {
                                  prrOffsetPoint = new br.aDHp0jf0fZ9xgX5enf5() ;
                                  prrOffsetPoint.amq = prrCrossPoint.amq ;
                                  prrOffsetPoint.amp = prrCrossPoint.amp ;
                                  prrOffsetPoint.amr  = otherShp ;
                                  prrOffsetPoint.Q1PBAc6lk = l_l2 ;
                                  prrOffsetPoint.axiRcqaZo = l_l2next ;
                                  l_l2.axiRcqaZo = prrOffsetPoint ;
                                  l_l2next.Q1PBAc6lk = prrOffsetPoint ;
                                  if ( n1 != 0 )
                                      otherShp.vmqZZbcO1.dfh.Insert( n1, (prrOffsetPoint)) ;
                                  else
                                      otherShp.vmqZZbcO1.dfh.Add( (prrOffsetPoint)) ;
                                  other.FHcPah0k2( UJ9bvowMeB, n1, true ) ;
                                  swap = false ;
                                }
                            }
                            else prrOffsetPoint = prr ;
                            // The vertex on self and the one on other are paired through
                            // fc650YeWM.
                            fc650YeWM( this, prrOffsetPoint, prrCrossPoint ) ;
                        }

                        if (!swap) break ;
                     }
                     // After a clean pass over other's part, kPos restarts at 0 for the next part.
                     if ( swap ) kPos = 0 ;
                     else break ;
                  }
                  if ( !swap ) break ;
                  // jPos is reset only after a self segment has finished cleanly over all of
                  // other's parts.
                  jPos = 0 ;
               }
            } while ( !ivQbpXYjHA && !swap ) ;

            if ( ivQbpXYjHA ) break ;
            // elaps advances by this part's final vertex count, which keeps the progress numbers
            // in step.
            elaps += t.dfh.Count ;
          }

          // The share of progress reserved for this step is added to the base, so the next step
          // starts after it.
          if ( gIvbeLCMZ7 != 0 )
          {
            cmlbLwBOUL += gIvbeLCMZ7   ;
            gIvbeLCMZ7         = 0      ;
          }

          // Both shapes are finished with GI9FfDiXP before the original order is restored.
          otherShp.GI9FfDiXP() ;
          selfShp.GI9FfDiXP() ;

          // The fields are swapped back so that eoj and wrHbSSsStm match what the caller set.
          if ( initSwap ) 
          {
            maySwap      = eoj        ;
            eoj          = wrHbSSsStm ;
            wrHbSSsStm   = maySwap    ;
          }
       }
   }
}
