/*
 * Draws map symbols along the polyline held in the viewer's DrawBuf, either as a dashed stroke for
 * line symbols or as a symbol stamped at regular spacing for any other symbol. DrawLine chooses
 * the path. DrawLineSymbol calls AdvanceAlongPath again and again to cut the line into dash
 * pieces. DrawSymbolAlongLine calls BuildSymbolPath, which uses IntersectSegmentCircle to resample
 * the line, and then steps along the result. The dashing and resampling steps write into the
 * shared static PointBuffer, which grows one element at a time and is kept between calls. The
 * static constructor also creates SymbolList and registers its release as an exit procedure.
 */
#pragma warning disable 108
#pragma warning disable 162
namespace LorlaRel.NDK.Units
{
  #region ~Encrypted Section
  using System;

  using Elrevia.Delphi;
  using Elrevia.Vcl;
  
  using LorlaRel.NDK;
  using Collections;

  #endregion
  public sealed class GisSymbol
  {
    #region Properties

    #endregion Properties
	  #region Fields

    /// <summary>
    /// Created by CreateSymbolList during static construction and released by Finalization at exit.
    /// Code here only creates and frees it.
    /// </summary>
    public static TGIS_SymbolList SymbolList ;

    /// <summary>
    /// Scratch point array shared by every drawing call and never shrunk. Both drawing paths read
    /// its length minus one as the highest usable index, and grow it by one element whenever a
    /// write goes past that index. A null buffer reads as highest index -1, so the first write
    /// creates it.
    /// </summary>
    internal static TPoint[] PointBuffer ;
	  #endregion Fields

    #region Constructors

    /// <summary>
    /// Forces the class constructors of the listed units to run in this order, then registers the
    /// exit procedure and creates SymbolList.
    /// </summary>
    static GisSymbol() 
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
        typeof( LorlaRel.NDK.Units.GisSymbol ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Delphi.Units.System ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Classes ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Math ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GdiInterop.GdiNative ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.IniFiles ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Types ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisGDI ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisDefs ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisResource ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisViewer ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisParams ).TypeHandle 
      );
      // Registered before the list is created, so Finalization frees SymbolList when the exit
      // procedures run.
      Elrevia.Delphi.Units.System.AddExitProc( Finalization ) ;
      CreateSymbolList() ;
    }

    #endregion Constructors

    #region Methods

    #region Delphi
    /// <summary>
    /// Returns how many points, rounded to whole pixels, the segment lineStart–lineEnd shares with
    /// the circle, written to first and then second. It solves the quadratic for the infinite line,
    /// then keeps only roots whose projection falls on the segment. When first is dropped, second
    /// is moved into first and then checked. Outputs that are not set keep the values passed in,
    /// except that a non-vertical line that misses the circle sets both to center.
    /// </summary>
    internal static int IntersectSegmentCircle( 
      [System.Runtime.InteropServices.In  ]  TPoint              lineStart, 
      [System.Runtime.InteropServices.In  ]  TPoint              lineEnd, 
      [System.Runtime.InteropServices.In  ]  TPoint              center, 
      [System.Runtime.InteropServices.In  ]  double              radius, 
      ref TPoint                                                 first, 
      ref TPoint                                                 second
    )
    {
      int                                             count           ;
      double                                          discriminant    ;
      double                                          quadA           ;
      double                                          quadB           ;
      double                                          slope           ;
      double                                          intercept       ;
      double                                          quadC           ;
      double                                          lengthSquared   ;
      double                                          ratio           ;
      double                                          root            ;
    
      count = 0 ;
      // Vertical segment: x is fixed at lineStart.X, so the circle equation becomes a quadratic in
      // y alone. A zero-length segment also lands here and is later rejected by the length check.
      if( lineEnd.X - lineStart.X == 0 )
      {
        quadA = 1 ;
        quadB = -2*center.Y ;
        quadC = center.Y * center.Y +
                ( lineStart.X - center.X ) * ( lineStart.X - center.X ) -
                radius * radius ;
        discriminant = quadB * quadB - 4 * quadA * quadC ;
    
        count = 0 ;
        // A zero discriminant means the line touches the circle at one point. A negative one
        // leaves count 0 and, in this vertical branch, leaves first and second as passed in.
        if( discriminant == 0 )
        {
          count = 1 ;
          first.X = lineStart.X ;
          first.Y = System.Convert.ToInt32( 
            System.Math.Round( -quadB / ( 2 * quadA ) ) 
          ) ;
        }
        if( discriminant > 0 )
        {
          count = 2 ;
          first.X = lineStart.X ;
          first.Y = System.Convert.ToInt32( 
            System.Math.Round( ( -quadB - Elrevia.Delphi.Units.System.Sqrt( discriminant ) ) / ( 2 * quadA ) )
          ) ;
          second.X = lineStart.X ;
          second.Y = System.Convert.ToInt32( 
            System.Math.Round( ( -quadB + Elrevia.Delphi.Units.System.Sqrt( discriminant ) ) / ( 2 * quadA ) )
          ) ;
        }
      }
      else
      {
        // Substituting y = slope·x + intercept into the circle equation gives a quadratic in x.
        // Each root supplies x, and y is taken back from the line.
        slope = ( double )( lineEnd.Y - lineStart.Y ) / ( double )( lineEnd.X - lineStart.X ) ;
        intercept = lineStart.Y - slope * lineStart.X ;
        quadA = slope * slope + 1 ;
        quadB = 2 * ( slope * intercept - center.X - slope * center.Y ) ;
        quadC = intercept * intercept - 2 * intercept * center.Y + center.Y * center.Y +
                center.X * center.X - radius * radius ;
        discriminant = quadB * quadB - 4 * quadA * quadC ;
        count = 0 ;
        if( discriminant == 0 )
        {
          count = 1 ;
          root = - quadB / ( 2 * quadA ) ;
          first.Y = System.Convert.ToInt32( 
            System.Math.Round( slope * root + intercept )
          ) ;
          first.X = System.Convert.ToInt32( 
             System.Math.Round( root )
          ) ;
        }
        else
        if( discriminant > 0 )
        {
          count = 2 ;
          root = ( -quadB - Elrevia.Delphi.Units.System.Sqrt( discriminant ) ) / ( 2 * quadA ) ;
          first.Y = System.Convert.ToInt32(
            System.Math.Round( slope * root + intercept )
          ) ;
          first.X = System.Convert.ToInt32(
            System.Math.Round( root )
          ) ;
          root = ( -quadB + Elrevia.Delphi.Units.System.Sqrt( discriminant ) ) / ( 2 * quadA ) ;
          second.Y = System.Convert.ToInt32(
             System.Math.Round( slope * root + intercept )
          ) ;
          second.X = System.Convert.ToInt32(
             System.Math.Round( root )
          ) ;
        }
        else
        {
          // No real roots: both outputs are set to the center and count stays 0.
          first = center ;
          second = center ;
        }
      }
    
    
      if( count > 0  )
      {
        // Squared segment length, used as the divisor for the projection ratio below.
        lengthSquared = Elrevia.Delphi.Units.System.Int( lineEnd.X - lineStart.X ) *
                        Elrevia.Delphi.Units.System.Int( lineEnd.X - lineStart.X ) +
                        Elrevia.Delphi.Units.System.Int( lineEnd.Y - lineStart.Y ) *
                        Elrevia.Delphi.Units.System.Int( lineEnd.Y - lineStart.Y ) ;
        if( lengthSquared > 0 )
        {
          // Ratio is the dot product of (first − lineStart) with (lineEnd − lineStart) over the
          // squared length, so it is 0 at lineStart and 1 at lineEnd. Example: segment
          // (0,0)–(10,0), center (0,0), radius 5 gives roots (-5,0) and (5,0). (-5,0) has ratio
          // -0.5 and is dropped, (5,0) moves into first with ratio 0.5, and 1 is returned.
          ratio = ( 
            Elrevia.Delphi.Units.System.Int( lineStart.Y - first.Y ) *
            Elrevia.Delphi.Units.System.Int( lineStart.Y - lineEnd.Y ) -
            Elrevia.Delphi.Units.System.Int( lineStart.X - first.X ) *
            Elrevia.Delphi.Units.System.Int( lineEnd.X - lineStart.X ) 
                  ) / lengthSquared;
          if( ( ratio < 0	) || (  ratio > 1 ) )
          {
            count-- ;
            first = second ;
            ratio = ( 
              Elrevia.Delphi.Units.System.Int( lineStart.Y - first.Y ) *
              Elrevia.Delphi.Units.System.Int( lineStart.Y - lineEnd.Y ) -
              Elrevia.Delphi.Units.System.Int( lineStart.X - first.X ) *
              Elrevia.Delphi.Units.System.Int( lineEnd.X - lineStart.X ) 
                    ) / lengthSquared;
            if( ( ratio < 0 ) || ( ratio > 1 ) )
            {
              count-- ;
            }
          }
          // Count is still 2 here only when first was on the segment, so only second needs
          // checking.
          if( count == 2 )
          {
            ratio = ( 
              Elrevia.Delphi.Units.System.Int( lineStart.Y - second.Y ) *
              Elrevia.Delphi.Units.System.Int( lineStart.Y - lineEnd.Y ) -
              Elrevia.Delphi.Units.System.Int( lineStart.X - second.X ) *
              Elrevia.Delphi.Units.System.Int( lineEnd.X - lineStart.X ) 
                    ) / lengthSquared;
            if( ( ratio < 0 ) || ( ratio > 1 ) )
            {
              count-- ;
            }
          }
        }
        else
        {
          count = 0 ;
        }
      
        // A first point that rounds to exactly the center pixel is reported as no crossing.
        if( ( center.X == first.X ) && ( center.Y == first.Y ) )
        {
          count = 0 ;
        }
      }
    
      return count ;
    }
    /// <summary>
    /// True when the point in state.Flags (x) and state.Width (y) lies inside state.Bounds widened
    /// on every side by state.Symbol.Size, so symbols straddling the clip edge are still drawn.
    /// </summary>
    internal static bool IsInsideClip(
         [System.Runtime.InteropServices.In  ]  ref SymbolDrawing.SymbolDrawState           state 
    )
    { 
      bool                          inside                           ;
    
      inside = false;
      if (
           ( state.Flags >= state.Bounds.Left  - state.Symbol.Size ) &&
           ( state.Flags <= state.Bounds.Right + state.Symbol.Size ) &&
           ( state.Width >= state.Bounds.Top  - state.Symbol.Size ) &&
           ( state.Width <= state.Bounds.Bottom + state.Symbol.Size )
         )
      {
        inside = true ;
      }
      return inside ;
    }
    /// <summary>
    /// state.Height holds the highest valid index of PointBuffer, and a write one past it grows the
    /// array by exactly one element. Indexes must therefore arrive in order with no gaps, as the
    /// running state.Angle in BuildSymbolPath provides.
    /// </summary>
    internal static void AddPoint(
         [System.Runtime.InteropServices.In  ]  ref SymbolDrawing.SymbolDrawState         state, 
         [System.Runtime.InteropServices.In  ]  int                                index, 
         [System.Runtime.InteropServices.In  ]  TPoint                             point
    )
    { 
    
      if( index > state.Height )
      {
        state.Height++ ;
        System.Array.Resize( ref PointBuffer, state.Height + 1 ) ;
      }
      PointBuffer[ index ] = point ;
    }
    /// <summary>
    /// Resamples the first state.Count points of the viewer's DrawBuf into PointBuffer so that each
    /// new segment except the last is roughly a whole multiple of the spacing state.Opacity long.
    /// It chains circles of that radius around the last emitted point (state.Offset) and emits a
    /// point where the line crosses them. state.Index walks DrawBuf, and state.Angle ends as the
    /// number of points written.
    /// </summary>
    internal static void BuildSymbolPath(
         [System.Runtime.InteropServices.In  ]  ref SymbolDrawing.SymbolDrawState      state  
    )
    { 
      int                                                   count            ;
      double                                                distance         ;
      TPoint                                                current          ;
      TPoint                                                previous         ;
      TPoint                                                first            ;
      TPoint                                                second           ;
    
      state.Height = ( PointBuffer != null ? PointBuffer.Length : 0 ) - 1 ;
      state.Angle = 0 ;
      previous = ( ( TGIS_Viewer )state.Tag ).DrawBuf[ 0 ] ;
      AddPoint( ref state, state.Angle, previous ) ;
      state.Angle++ ;
      state.Index = 1 ;
      state.Offset = previous ;
      first = new TPoint() ;
      second = new TPoint() ;
    
      if( state.Index < state.Count )
      {
        do
        {
          current = ( ( TGIS_Viewer )state.Tag ).DrawBuf[ state.Index ] ;
          count = IntersectSegmentCircle( 
            previous, current, state.Offset, state.Opacity , ref first, ref second 
          ) ;
          // When there is no crossing and the vertex is still within one spacing of state.Offset,
          // the vertex is passed without emitting a point.
          if( count <= 0 )
          {
            distance = Elrevia.Delphi.Units.System.Int( current.X - state.Offset.X ) *
                       Elrevia.Delphi.Units.System.Int( current.X - state.Offset.X ) +
                       Elrevia.Delphi.Units.System.Int( current.Y - state.Offset.Y ) *
                       Elrevia.Delphi.Units.System.Int( current.Y - state.Offset.Y ) ;
            distance = Elrevia.Delphi.Units.System.Sqrt( distance ) ;
            if( state.Opacity >= distance )
            {
              previous = current ;
              state.Index++ ;
              continue ;
            }
          }
          state.Offset = first ;
          AddPoint( ref state, state.Angle, state.Offset ) ;
          state.Angle++ ;
    
          distance = Elrevia.Delphi.Units.System.Int( current.X - state.Offset.X ) *
                     Elrevia.Delphi.Units.System.Int( current.X - state.Offset.X ) +
                     Elrevia.Delphi.Units.System.Int( current.Y - state.Offset.Y ) *
                     Elrevia.Delphi.Units.System.Int( current.Y - state.Offset.Y ) ;
          distance = Elrevia.Delphi.Units.System.Sqrt( distance ) ;
          // If the vertex is still beyond one spacing, one extra point is emitted at the largest
          // whole multiple of the spacing toward it, and resampling stops if that circle is not
          // crossed. Example with spacing 10 and DrawBuf (0,0),(35,0): the points are (0,0),
          // (10,0), then (30,0) at radius Int(25/10)·10 = 20 from (10,0), and finally (35,0).
          if( state.Opacity < distance )
          {
            count = IntersectSegmentCircle( 
              state.Offset, current, state.Offset,
              Elrevia.Delphi.Units.System.Int( 
                distance / state.Opacity 
              ) * state.Opacity, ref first, ref second
            ) ;
            if( count == 0 )
            {
              break ;
            }
            state.Offset = first ;
            AddPoint( ref state, state.Angle, state.Offset ) ;
            state.Angle++ ;
          }
          previous = current ;
          state.Index++ ;
        } while( state.Index < state.Count ) ;
      }
    
      // The last DrawBuf vertex always ends the path, even when it is closer than one spacing to
      // the previous point.
      AddPoint( ref state, state.Angle,
        ( ( TGIS_Viewer )state.Tag ).DrawBuf[ state.Count - 1 ]
      ) ;
      state.Angle++ ;
    }
    /// <summary>
    /// Stamps a non-line symbol at fixed spacing along the line, rotated to each segment's heading
    /// minus the viewer rotation. Continuing the (0,0),(10,0),(30,0),(35,0) example with spacing
    /// 10, symbols are placed at x = 0, 10 and 20, and the 5-pixel tail segment gets none.
    /// </summary>
    internal static void DrawSymbolAlongLine(
         [System.Runtime.InteropServices.In  ]  object                  viewer,
         [System.Runtime.InteropServices.In  ]  TGIS_SymbolAbstract     symbol,
         [System.Runtime.InteropServices.In  ]  int                     count
    )
    {
      SymbolDrawing.SymbolDrawState                            state            ;
      int                                                      segment          ;
      double                                                   length           ;
      double                                                   direction        ;
      double                                                   rotation         ;

      state = new SymbolDrawing.SymbolDrawState();

      state.Count = count ;
      state.Symbol = ( TGIS_SymbolAbstract )symbol ;
      state.Tag = viewer as TGIS_Viewer ;
      state.Bounds = ( state.Tag as TGIS_Viewer ).Canvas.ClipRect ;
        
      double dx = Elrevia.Delphi.Units.System.Cos( state.Symbol.angle ) *
                  state.Symbol.getRealWidth()
                 ;
      double dy = Elrevia.Delphi.Units.System.Sin( state.Symbol.angle ) *
                  state.Symbol.getRealHeight()
                 ;
      int last ;
      double absX =  Math.Abs( dx ) ;
      double absY = Math.Abs( dy ) ;
      double extent = Math.Max( absX, absY ) ;
      
      // The spacing is the larger of |cos(angle)·real width| and |sin(angle)·real height|, plus
      // symbol.gapInPixels. It has a floor of 2 so each stepping loop below advances.
      state.Opacity = extent - 0 +
                      symbol.gapInPixels ;
      if( state.Opacity < 2 )
      {
        state.Opacity = 2 ;
      }
      BuildSymbolPath( ref state ) ;
      rotation = ( state.Tag as TGIS_Viewer ).RotationAngle ;

      // state.Angle points make state.Angle − 1 segments, and each is walked from its start point.
      for (segment = 0, last = state.Angle - 2 + 1; segment < last; segment++)
      {
        double deltaY = PointBuffer[segment + 1].Y - PointBuffer[segment].Y;
        double deltaX = PointBuffer[segment + 1].X - PointBuffer[segment].X;
        double heading = Math.Atan2(deltaY, deltaX);
        direction = heading ;
        state.Symbol.prepareRotate( ( direction - rotation ) ) ;

        int diffY = PointBuffer[segment + 1].Y - PointBuffer[segment].Y;
        int diffYSquared = diffY * diffY;
        int diffX = PointBuffer[segment + 1].X - PointBuffer[segment].X;
        length = Elrevia.Delphi.Units.System.Sqrt( diffYSquared + diffX * diffX );

        dx = Elrevia.Delphi.Units.System.Cos( direction ) * state.Opacity ;
        dy = Elrevia.Delphi.Units.System.Sin( direction ) * state.Opacity ;
        state.Index = 0 ;
        // The one-pixel allowance still gives a symbol to a segment whose rounded length falls
        // just short of the spacing. Positions are step offsets from the segment start, truncated
        // toward zero.
        while( length >= state.Opacity - 1 )
        {
          state.Flags = ( int )( 
           System.Math.Truncate( state.Index * dx ) + PointBuffer[segment].X );
          state.Width = ( int )( 
            System.Math.Truncate( state.Index * dy ) + PointBuffer[segment].Y );
          if( IsInsideClip( ref state ) )
          {
            state.Symbol.prepareRotate(
              direction + state.Symbol.angle - rotation
            ) ;
            state.Symbol.Draw( state.Flags, state.Width ) ;
          }
          length -= state.Opacity ;
          state.Index++ ;
        }
      }
    }
    /// <summary>
    /// Writes the rounded snapshot.Origin at write index snapshot.X and advances X. snapshot.Y is
    /// the buffer's highest valid index and grows by one when X passes it.
    /// </summary>
    internal static void AddLinePoint(
         [System.Runtime.InteropServices.In  ]  ref ViewerState.ViewerSnapshot           snapshot         
    )
    { 
    
      if( snapshot.X > snapshot.Y )
      {
        snapshot.Y ++ ;
        System.Array.Resize( ref PointBuffer, snapshot.Y + 1 ) ;
      }
      PointBuffer[ snapshot.X ] = Elrevia.Vcl.Units.Types.Point( 
        Convert.ToInt32( Math.Round( snapshot.Origin.X ) ),
        Convert.ToInt32( Math.Round( snapshot.Origin.Y ) ) 
       ) ;
      snapshot.X ++ ;
    }
    /// <summary>
    /// Restarts PointBuffer with the current Origin, then walks DrawBuf from vertex snapshot.Width
    /// for distance pixels, adding each vertex it passes. It returns true with Origin interpolated
    /// onto the segment where the distance ran out, or false after reaching the last vertex. Origin
    /// and Width carry over, so each call continues where the previous one stopped. Example: from
    /// (0,0) along (0,0),(10,0),(10,10) with distance 15, the buffer gets (0,0),(10,0),(10,5) and
    /// true is returned.
    /// </summary>
    internal static bool AdvanceAlongPath(
         [System.Runtime.InteropServices.In  ]  ref ViewerState.ViewerSnapshot          snapshot,
         [System.Runtime.InteropServices.In  ]  int                                     distance 
    )
    { 
      double                                            segmentLength    ;
      double                                            remaining        ;
    
      remaining = distance ;
    
      snapshot.X = 0 ;
      AddLinePoint( ref snapshot ) ;
    
      while( snapshot.Width < snapshot.Height - 1 )
      {
        snapshot.Extent = GisDefs.GisPoint(
          snapshot.Viewer.DrawBuf[ snapshot.Width + 1 ].X,
          snapshot.Viewer.DrawBuf[ snapshot.Width + 1 ].Y
        ) ;
        segmentLength =
          ( snapshot.Origin.X - snapshot.Extent.X )*( snapshot.Origin.X - snapshot.Extent.X ) +
          ( snapshot.Origin.Y - snapshot.Extent.Y )*( snapshot.Origin.Y - snapshot.Extent.Y ) ;
        segmentLength = Elrevia.Delphi.Units.System.Sqrt( segmentLength ) ;
        if( remaining < segmentLength )
        {
          snapshot.Origin.X = remaining / segmentLength * ( snapshot.Extent.X - snapshot.Origin.X ) + snapshot.Origin.X ;
          snapshot.Origin.Y = remaining / segmentLength * ( snapshot.Extent.Y - snapshot.Origin.Y ) + snapshot.Origin.Y ;
          AddLinePoint( ref snapshot ) ;
          return true ;
        }
        else
        {
          snapshot.Origin = snapshot.Extent ;
          AddLinePoint( ref snapshot ) ;
          snapshot.Width++ ;
        }
        remaining = remaining - segmentLength ;
      }
      return false ;
    
    }
    /// <summary>
    /// Strokes a line symbol dash by dash: each pattern entry gives a piece length,
    /// AdvanceAlongPath collects that piece into PointBuffer, and the piece is drawn as a polyline.
    /// Even entries draw in the symbol color and odd ones in the viewer's background color. The
    /// loop stops after the piece that reaches the last vertex.
    /// </summary>
    internal static void DrawLineSymbol(
         [System.Runtime.InteropServices.In  ]  object                    viewer,
         [System.Runtime.InteropServices.In  ]  TGIS_SymbolAbstract       symbol, 
	       [System.Runtime.InteropServices.In  ]	int                       count
    )
    {
      ViewerState.ViewerSnapshot                           snapshot         ;
      int                                                  dashLength       ;
      int                                                  dashCounter      ;
      int                                                  dashIndex        ;
      TGIS_GDI                                             gdi              ;
      bool                                                 more             ;
      System.Drawing.Color                                 lineColor        ;
      System.Drawing.Color                                 backColor        ;
      int[]                                                pattern          ;
      
      snapshot = new ViewerState.ViewerSnapshot();

      snapshot.Height = count;
      snapshot.Viewer = viewer as TGIS_Viewer ;

      gdi = snapshot.Viewer.Canvas ;
    
      snapshot.Y = ( PointBuffer != null ? PointBuffer.Length : 0 ) - 1 ;
      snapshot.Width = 0 ;
      dashCounter = 0 ;
      
      snapshot.Origin = GisDefs.GisPoint(
        snapshot.Viewer.DrawBuf[ 0 ].X, snapshot.Viewer.DrawBuf[ 0 ].Y 
      ) ;

      lineColor = GisDefs.ConvertColor( symbol.color1 ) ;
      backColor = snapshot.Viewer.BackColor ;
    
      pattern = ( ( TGIS_SymbolLine )symbol ).dashPattern ;
      if( ( pattern != null ? pattern.Length : 0 ) >= 2 )
      {
        while( true )
        {
          dashIndex = dashCounter % pattern.Length ;
          dashLength = pattern[ dashIndex ] ;
          // Positive entries are twips converted to pixels. Zero or negative entries are multiples
          // of symbol.Size, so -3 with Size 2 gives 6 pixels.
          if( dashLength > 0 )
          {
            dashLength = snapshot.Viewer.TwipsToPixels( dashLength ) ;
          }
          else
          {
            dashLength = ( Math.Abs( dashLength ) ) * symbol.Size ;
          }
          more = AdvanceAlongPath( ref snapshot, dashLength ) ;
          if( ( dashIndex % 2 ) == 0 )
          {
            gdi.SetSymbolLinePen( lineColor, symbol.Size, snapshot.Y ) ;
          }
          else
          {
            gdi.SetSymbolLinePen( backColor, symbol.Size, snapshot.Y ) ;
          }
          gdi.Polyline( PointBuffer, snapshot.X ) ;
          if( !more ) 
          {
            break ;
          }
          dashCounter++ ;
        }
      }
      else
      {
        // With fewer than two pattern entries, the whole DrawBuf is drawn as one polyline, and no
        // pen is set here.
        gdi.Polyline( snapshot.Viewer.DrawBuf, snapshot.Height ) ;
      }
    }
    
    /// <summary>
    /// Draw a line symbol on a map.
    /// </summary>
    /// <param name="_viewer">
    /// viewer where drawing occurs.
    /// </param>
    /// <param name="_sym">
    /// symbol to draw
    /// </param>
    /// <param name="_cnt">
    /// last indice to be drawn on DrawBuf
    /// </param>
    public static void DrawLine( 
      [System.Runtime.InteropServices.In  ]  object             _viewer,
      [System.Runtime.InteropServices.In  ]  TGIS_SymbolAbstract _sym,
      [System.Runtime.InteropServices.In  ]	int                 _cnt
    )
    {
      // _cnt is used as the number of DrawBuf points, with the last one at _cnt − 1.
      // TGIS_SymbolLine symbols get the dashed stroke, and all other symbols are stamped along the
      // line.
      if( _cnt > 0  )
      {
        if( _sym is TGIS_SymbolLine )
        {
          DrawLineSymbol( _viewer, _sym, _cnt ) ;
        }
        else
        {
          DrawSymbolAlongLine( _viewer, _sym, _cnt ) ;
        }
      }
    }
    #endregion Delphi

    #region Java
    /// <summary>
    /// Unit finalization section
    /// </summary>
    public static void Finalization(
    
    )
    {
      // Runs at exit through the procedure registered in the static constructor.
      SymbolList.Free() ;
    }
    /// <summary>
    /// Unit initialization section
    /// </summary>
    public static void CreateSymbolList(
    
    )
    {
      // Each call replaces SymbolList with a newly created list.
      SymbolList = new TGIS_SymbolList();
    }
    #endregion Java

    #endregion Methods
  }

}
#pragma warning restore 108
#pragma warning restore 162
