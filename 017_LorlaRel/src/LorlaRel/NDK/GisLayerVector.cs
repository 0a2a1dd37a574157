/*
 * Defines the event data that carries a shape, and a multipoint shape: one part holding any number
 * of unconnected points. Each point is stored in the FPoints buffer as two doubles (X, then Y at
 * +8). The point count is an Int32 at offset 32 of the FParts header. Points are written
 * unprojected when coordMode is below 2 and a layer is set, and are projected again on every read.
 * Reads drive bounds, drawing, distance and containment tests, and export to text and two binary
 * layouts. Each nested factory class is created in its static constructor and builds instances
 * through an overridable method.
 */
namespace LorlaRel.NDK{
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

/**
 * <summary>
 *   Event data.
 * </summary>
 */
public class TGIS_ShapeEventArgs : EventArgs {
    /// <summary>
    /// Backing field for Shape; it is set once in the constructor.
    /// </summary>
    internal TGIS_Shape Moshape;

    /** <summary>
      *   Create instance.
      * </summary>
      * <param name="_shape">Shape</param>
      */
    public TGIS_ShapeEventArgs(
            TGIS_Shape _shape
        )
    {
        Moshape = _shape;
    }

    /// <summary>
    /// Running the GisLayerVector unit's class constructor first means its static setup is done
    /// before this type is used.
    /// </summary>
    static TGIS_ShapeEventArgs(
    ) {
        RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisLayerVector ).TypeHandle );
    }

    [Browsable(false)]
    /** <summary>
      *   Shape.
      * </summary>
      */
    public TGIS_Shape Shape {
        get {
            return Moshape;
        }
    }

    /** <summary>
      *   Way to interface inherited instance of TGIS_ShapeEventArgs.
      * </summary>
      */
    [CLSCompliant(false)]
    [ComVisible(false)]
    public class EventArgsFactory : ClassRef {
        /** <summary>
          *   Factory object instance.
          * </summary>
          */
        public static TGIS_ShapeEventArgs.EventArgsFactory Instance;

        /** <summary>
          *   Create factory.
          * </summary>
          */
        public EventArgsFactory() {
            // Records which type this factory stands for, as the ClassRef base class expects.
            FInstanceTypeHandle = typeof( TGIS_ShapeEventArgs ).TypeHandle;
        }

        /// <summary>
        /// The shared Instance is created here, so it exists as soon as the factory type is first
        /// touched. The class constructor of the event args type is then forced to run as well.
        /// </summary>
        static EventArgsFactory() {
            Instance = new TGIS_ShapeEventArgs.EventArgsFactory();
            RuntimeHelpers.RunClassConstructor( typeof( TGIS_ShapeEventArgs ).TypeHandle );
        }

        /** <summary>
          *   Create instance.
          * </summary>
          * <param name="_shape">Shape</param>
          */
        public virtual object CreateEventArgs(
                TGIS_Shape _shape
            ) {
            // Virtual, so a derived factory can return a derived args type while callers keep
            // using Instance.
            return new TGIS_ShapeEventArgs(  _shape );
        }
    }

}

/////////////////////////////////////////////////////////////
// MULTIPOINT
/////////////////////////////////////////////////////////////

/** <summary>
  *   Multipoint shape. It can contain one or more multipoints.
  * </summary>
  */
public class TGIS_ShapeMultiPoint : TGIS_Shape {
    /** <summary>
      *   Create an instance of a shape based on a source shape or byte array.
      * </summary>
      * <param name="_source">
      *   Create from shape
      * </param>
      * <param name="_ptr">
      *   Byte array to be used; if null, it will be allocated
      * </param>
      * <param name="_mapped">
      *   If True then _ptr byte array will be allocated as mapped shape
      * </param>
      * <param name="_uid">
      *   Manual uid; <b>deprecated - cannot be enforced</b>
      * </param>
      * <param name="_layer">
      *   Create from layer
      * </param>
      */
    public TGIS_ShapeMultiPoint(
            TGIS_Shape    _source = null,
            TGIS_Bytes    _ptr    = null,
            bool          _mapped = false,
            int           _uid    = -1,
            TGIS_LayerVector _layer  = null
        )
        : base( _source, _ptr, _mapped, _uid, _layer )
    {
        // Set after the base constructor has run, so it replaces whatever shape type the base left
        // in place.
        FShapeType = TGIS_ShapeType.gisShapeTypeMultiPoint;
    }
    static TGIS_ShapeMultiPoint(
    ) {
        RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisLayerVector ).TypeHandle );
    }



    /** {@inheritDoc} */
    override protected internal TGIS_Extent getBoundingBoxFull() {
        // Pads the projected extent by the screen size of the marker and, when labels are set, by
        // the label box. Pixel amounts are divided by Zoom, because Draw maps map units to pixels
        // by multiplying by Zoom. Example: markerSize 40, outlineSize 3 and zoom 2 give adjP =
        // 40/4+1+3 = 14 and adjW = 40/2/2+3+1 = 14. With no label, adjW drops to 0, so each side
        // grows by 14/2 = 7 map units.
        var viewer   = Viewer;
        double adjW;
        int    adjP;
        double adjH;
        TGIS_Extent res;

        // With a layer, the stored extent is projected into the layer's output space before it is
        // padded.
        if ( Layer != null )
            res = Layer.projectExtent( Extent ) ;
        else
            res = Extent ;

        {
            // take care on marker widths
            int    markerSize;
            int    halfMarkerSize;
            TGIS_ParamsMarker parMarker = Params.Marker;
            TGIS_ParamsLabel parLabels = Params.Labels;

            // A symbol gives its size directly, while a plain marker size is converted from twips.
            // Either size is tripled before use.
            if ( parMarker.Symbol != null )
                markerSize = parMarker.Symbol.Size * 3;
            else
                markerSize = viewer.TwipsToPixels(parMarker.Size * 3) ;

            var outlineSize = viewer.TwipsToPixels(parMarker.OutlineWidth * 3)  ;

            // Integer division: a markerSize of 41 gives 41/4 = 10, then +1, plus the outline.
            halfMarkerSize = markerSize / 4 + 1;
            halfMarkerSize +=outlineSize;
            adjP = halfMarkerSize;

            adjW = ( markerSize / viewer.Zoom / 2 + outlineSize + 1) ;
            adjH = adjW ;

            // and on labels if defined
            if ( ( !string.IsNullOrEmpty( parLabels.Field ) ) || ( !string.IsNullOrEmpty( parLabels.Value ) ) ) {
                var halopixels = parLabels.OutlineWidth ;
                adjW = ( adjW + viewer.TwipsToPixels(halopixels + parLabels.Width  + halfMarkerSize ) ) / viewer.Zoom ;
                adjH = ( adjH + viewer.TwipsToPixels(halopixels + parLabels.Height + adjP           ) ) / viewer.Zoom ;
            } else {
                adjW = 0 ;
                adjH = 0 ;
            }
        }

        // adjP always applies, so even an unlabelled shape keeps a margin of half the marker
        // around its points.
        res.XMin = res.XMin - ( adjP / viewer.Zoom ) - adjW ;
        res.XMax = res.XMax + ( adjP / viewer.Zoom ) + adjW ;

        res.YMin = res.YMin - ( adjP / viewer.Zoom ) - adjH ;
        res.YMax = res.YMax + ( adjP / viewer.Zoom ) + adjH ;

        return res ;
    }

    /** {@inheritDoc} */
    override protected internal int getSmartSize() {
        var parMarker = Params.Marker;
        int result;
        // A smart-size field takes priority over the fixed SmartSize. Its value is turned into a
        // string and parsed as an integer, and any exception during parsing yields 0.
        if ( !string.IsNullOrEmpty( parMarker.SmartSizeField ) ) {
            try {
                result = Elrevia.Vcl.Units.SysUtils.StrToInt( Convert.ToString( GetField( parMarker.SmartSizeField ) ) );
            }
            catch {
                result = 0 ;
            }
        } else {
            result = parMarker.SmartSize ;
        }
        return result;
    }

    /** {@inheritDoc} */
    override protected internal int getPartOffset(
            int _part
        ) {
        // There is a single part, so every part starts at offset 0.
        var result = 0 ;
        return result;
    }

    /** {@inheritDoc} */
    override protected internal void setPoint(
            int _part,
            int _pos,
            TGIS_Point _ptg
         ) {
    }

    /** {@inheritDoc} */
    override protected internal void setPoint3D(
            int _part,
            int _pos,
            TGIS_Point3D _ptg
         ) {
    }

    /** {@inheritDoc} */
     override protected internal TGIS_Shape getIntersectInternal(
            TGIS_Extent _extent,
            bool        _lockInternal2
        ){
        // Returns a new shape with the same Uid and Layer, holding the points that lie within
        // _extent. Returns null when the shape is outside the extent. The new shape is locked
        // while it is filled, with the lock kind picked by _lockInternal2.
        int inx,
            ite ;
        TGIS_Shape shpL = null;
        TGIS_Point ptg;

        // Fully inside: every point is copied without checking each one.
        if ( IsInsideExtent( _extent, TGIS_InsideType.gisInsideTypeFull ) ) {
            shpL = new TGIS_ShapeMultiPoint( null, null, false, Uid, Layer );

            if ( _lockInternal2 )
                shpL.Lock( TGIS_Lock.gisLockInternal2 );
            else
                shpL.Lock( TGIS_Lock.gisLockInternal );

            shpL.AddPart();
            inx = GetPartSize( 0 ) - 1;
            for ( ite = 0 ; ite <= inx ; ite++ ) {
                shpL.AddPoint(
                       GetPoint(
                           0,
                           ite
                       )
                );
            }

            // The copy is unlocked only after all points have been added.
            shpL.Unlock();
        }
        else if ( IsInsideExtent( _extent, TGIS_InsideType.gisInsideTypePartial ) ) {
            shpL = new TGIS_ShapeMultiPoint( null, null, false, Uid, Layer );

            if ( _lockInternal2 )
                shpL.Lock( TGIS_Lock.gisLockInternal2 );
            else
                shpL.Lock( TGIS_Lock.gisLockInternal );

            shpL.AddPart();
            inx = GetPartSize( 0 ) - 1;
            for ( ite = 0 ; ite <= inx ; ite++ ) {
                // GetPoint returns projected coordinates. AddPoint on the copy may unproject them
                // again, depending on coordMode and Layer.
                ptg = GetPoint( 0, ite );
                if ( ( ptg.X <= _extent.XMax ) && ( ptg.X >= _extent.XMin ) &&
                     ( ptg.Y <= _extent.YMax ) && ( ptg.Y >= _extent.YMin ) ) {
                    shpL.AddPoint( ptg );
                }
            }

            // If no point passed the test, the empty copy is freed and the method returns whatever
            // FreeObject leaves in the reference.
            if ( !shpL.IsEmpty )
                shpL.Unlock();
            else {
                object obj = shpL;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
                shpL = obj as TGIS_Shape;
            }
        }

        return shpL;
    }

    /** {@inheritDoc} */
    public override TGIS_Shape CreateCopy(
        ) {
        TGIS_Shape shpL;

        // Built from this shape with uid 0 and no layer. unmapGeometry then runs on the new shape
        // before it is returned.
        shpL = new TGIS_ShapeMultiPoint( this, null, false, 0, null );
        shpL.unmapGeometry();
        return shpL;
    }

    /** {@inheritDoc} */
    public override unsafe void AddPoint(
            TGIS_Point _ptg
        )
    {
        // A 3D shape routes the point through AddPoint3D after lifting it to 3D.
        if ( is3D ) {
            AddPoint3D( LorlaRel.NDK.Units.GisDefs.GisPoint3DFrom2D( _ptg ) ) ;
        }
        else {
                // 2D in 2D
                TGIS_Point ptgL;

                // The buffers are prepared before writing: unmapped, reallocated to fit, and
                // FIsFixed cleared. touchLayer also runs before the write.
                unmapGeometry() ;
                reallocGeometry() ;
                FIsFixed = false ;
                touchLayer() ;

                // When coordMode is below 2 and a layer exists, the point is stored unprojected,
                // so that GetPoint can project it back on read.
                if ( ( (byte)coordMode < 2 ) && ( Layer != null ) )
                    ptgL = Layer.Unproject( _ptg ) ;
                else
                    ptgL = _ptg ;

                // The extent is grown with the input point as given, not with the unprojected
                // copy.
                if ( (byte)coordMode == 0 )
                    setExtentByPoint( _ptg ) ;

                // The new point goes into slot GetNumPoints(), read before the count is increased.
                // Example: with 2 points stored, X is written at 2*sizeof(TGIS_Point) and Y 8
                // bytes later.
                FPoints.WriteDouble( GetNumPoints() * sizeof( TGIS_Point ),
                                     ptgL.X
                                   ) ;
                FPoints.WriteDouble( GetNumPoints() * sizeof( TGIS_Point ) + 8,
                                     ptgL.Y
                                   ) ;

                // Increments the count stored at offset 32 of FParts, the same field GetNumPoints
                // reads. Cached bounds are then marked stale.
                FParts.Inc( 32 ) ;
                boundsCached = false ;
        }
    }

    /** {@inheritDoc} */
    public override void AddPoint3D(
            TGIS_Point3D _ptg
        ) {
        // Only a 2D shape takes a 3D point, dropping it to 2D and passing it to AddPoint.
        if ( !is3D )
             AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint2DFrom3D( _ptg ) ) ;
    }

    /** {@inheritDoc} */
    public override void AddPart(
        )
    {
        // Only the first call sets up the part header: 32 zeroed bytes and a point count of 0 at
        // offset 32. Later calls on a shape that has points leave the data unchanged, so the shape
        // stays one part.
        unmapGeometry() ;

        FIsFixed = false ;
        touchLayer() ;

        if ( IsEmpty ) {
            reallocGeometry() ;
            FParts.WriteInt32 ( 32, 0 ) ;      // NumPoints
            FParts.WriteDouble(  0, 0 ) ;
            FParts.WriteDouble(  8, 0 ) ;
            FParts.WriteDouble( 16, 0 ) ;
            FParts.WriteDouble( 24, 0 ) ;
        }
    }

    /** {@inheritDoc} */
    public override unsafe TGIS_Point GetPoint(
            int _part,
            int _pos
        )
    {
        // _part is ignored for 2D data, because all points sit in one flat array indexed by _pos.
        var res = new TGIS_Point();
        if ( is3D ) {
                res = LorlaRel.NDK.Units.GisDefs.GisPoint2DFrom3D( GetPoint3D( _part, _pos ) ) ;
        }
        else {
                res.X = FPoints.ReadDouble( _pos * sizeof( TGIS_Point ) ) ;
                res.Y = FPoints.ReadDouble( _pos * sizeof( TGIS_Point ) + 8 ) ;

                // This reverses the unprojection done in AddPoint, under the same condition.
                if ( ( (byte)coordMode < 2 ) && ( Layer != null ) )
                    res = Layer.Project( res ) ;
        }

        return res ;
    }

    /** {@inheritDoc} */
    public override unsafe void GetPointEx(
            int _part,
            int _pos,
            ref double _x,
            ref double _y
        )
    {
        // Same read and projection as GetPoint, but the coordinates come back through ref
        // parameters instead of a new point.
        if ( is3D ) {
                GetPoint3DEx( _part, _pos, ref _x, ref _y ) ;
        }
        else {
                var ptg = new TGIS_Point();
                ptg.X = FPoints.ReadDouble( _pos * sizeof( TGIS_Point ) ) ;
                ptg.Y = FPoints.ReadDouble( _pos * sizeof( TGIS_Point ) + 8 ) ;

                if ( ( (byte)coordMode < 2 ) && ( Layer != null ) )
                    ptg = Layer.Project( ptg ) ;

                _x = ptg.X;
                _y = ptg.Y;
        }
    }

    /** {@inheritDoc} */
    public override TGIS_Point3D GetPoint3D(
            int _part,
            int _pos
        )
    {
        // For a 2D shape, the projected 2D point is lifted to 3D. Otherwise the default point is
        // returned.
        var res = new TGIS_Point3D();
        if ( !is3D )
            res = LorlaRel.NDK.Units.GisDefs.GisPoint3DFrom2D( GetPoint( _part, _pos ) ) ;
        return res ;
    }

    /** {@inheritDoc} */
    public override void GetPoint3DEx(
            int _part,
            int _pos,
            ref double _x,
            ref double _y
        )
    {
        if ( !is3D )
            GetPointEx( _part, _pos, ref _x, ref _y ) ;
    }

    /** {@inheritDoc} */
    public override int GetNumPoints(
        )
    {
        // Reads the Int32 that AddPoint increments. Returns 0 before any part exists.
        int result;
        if ( FParts != null )
            result = FParts.ReadInt32( 32 );
        else
            result = 0;
        return result;
    }

    /** {@inheritDoc} */
    public override int GetNumParts()
    {
        int result;
        // Returns 1 once a point buffer exists and 0 before; there is never more than one part.
        if ( FPoints != null )
            result = 1;
        else
            result = 0;
        return result;
    }

    /** {@inheritDoc} */
    public override int GetPartSize(
            int _part
        )
    {
        // _part is ignored, since the single part holds every point.
        return GetNumPoints() ;
    }

    /** {@inheritDoc} */
    public override void Draw(
        )
    {
        // Draws a marker at each point. A symbol, when set, is prepared once, drawn at every point
        // and then unprepared. Otherwise the outline pen and fill brush are set once and a plain
        // marker is drawn at each point.
        int        xp, yp, inx, ite ;
        TGIS_Shape shpL ;
        TGIS_Viewer viewer ;
        TGIS_ParamsMarker parMarker;
        double viewerZoom ;
        int    viewOffsetX, viewOffsetY;
        int    pixSize ;
        double startX, startY;
        double ptX = 0, ptY = 0;
        System.Drawing.Bitmap bmpL;

        // Shapes that are hidden, deleted or empty draw nothing.
        if ( IsHidden || IsDeleted || IsEmpty ) return;

        // Draws from the truncated copy, which is freed at the end. A null result means there is
        // nothing to draw.
        shpL = getTruncatedShape(0) ;
        if ( shpL == null ) return ;

        viewer          = Viewer ;
        parMarker       = Params.Marker;

        if ( parMarker.Size == 0 )
            return;

        viewerZoom      = viewer.Zoom;

        // A zoom of zero or less is not usable for scaling, so drawing is aborted.
        if ( viewerZoom <= 0 )
            Elrevia.Vcl.Units.SysUtils.Abort();

        viewOffsetX     = viewer.ViewportOffset.X + viewer.PrintShiftPt.X;
        viewOffsetY     = viewer.ViewportOffset.Y + viewer.PrintShiftPt.Y;

        // Screen X is (ptX - Extent.XMin - Viewport.X) * zoom + offset. Y is flipped: (Extent.YMax
        // - Viewport.Y - ptY) * zoom + offset. Example: XMin 100, Viewport.X 0, zoom 2, offset 5
        // and ptX 110 give (10)*2+5 = 25.
        startX          = -viewer.Extent.XMin - viewer.Viewport.X;
        startY          =  viewer.Extent.YMax - viewer.Viewport.Y;

        if ( parMarker.Symbol != null ) {
                    parMarker.Symbol.Prepare(
                        viewer, parMarker.Size, parMarker.Color,
                        parMarker.OutlineColor, parMarker.SymbolRotate,
                        0, TGIS_LabelPositions.gisLabelPositionMiddleCenter
                    ) ;

                    inx = shpL.GetNumPoints() - 1;

                    for ( ite = 0 ; ite <= inx ; ite++ ) {
                        shpL.GetPointEx( 0, ite, ref ptX, ref ptY );

                        // The cast to long truncates toward zero instead of rounding.
                        xp = (int)( (long)( (  ptX + startX ) * viewerZoom ) + viewOffsetX );
                        yp = (int)( (long)( ( -ptY + startY ) * viewerZoom ) + viewOffsetY );
                        parMarker.Symbol.Draw( xp, yp );

                        // Selected points also get a highlighted plain marker on top of the
                        // symbol, sized from the marker size in twips.
                        if ( IsSelected ) {
                            shpL.GetPointEx( 0, ite, ref ptX, ref ptY );
                            xp = (int)( (long)( (  ptX + startX ) * viewerZoom ) + viewOffsetX );
                            yp = (int)( (long)( ( -ptY + startY ) * viewerZoom ) + viewOffsetY );

                            pixSize = viewer.TwipsToPixels( parMarker.Size );
                            drawMarker( pixSize, Elrevia.Vcl.Units.Types.Point( xp, yp ), true ) ;
                        }
                    }
                    parMarker.Symbol.Unprepare() ;
        }
        else {
            bmpL = parMarker.Bitmap;
            // For hatched or bitmap fills, the brush origin is tied to the top-left corner of the
            // bounding box. Example: xp 21 and a bitmap 8 pixels wide give origin 5.
            if ( ( parMarker.Pattern >= TGIS_BrushStyle.gisBsHorizontal ) ||
                 ( parMarker.Bitmap != null ) ) {
                var bb = BoundingBox;
                xp = (int)( (long)Math.Round( (  bb.XMin + startX ) * viewerZoom ) + viewOffsetX );
                yp = (int)( (long)Math.Round( ( -bb.YMax + startY ) * viewerZoom ) + viewOffsetY );

                // A bitmap with zero area would cause a division by zero in the modulo, so the
                // 8-pixel step is used instead.
                if ( ( bmpL != null ) && ( bmpL.Width * bmpL.Height > 0 ) )
                    viewer.Canvas.SetBrushOrgEx( xp % bmpL.Width, yp % bmpL.Height );
                else
                    viewer.Canvas.SetBrushOrgEx( xp % 8, yp % 8 );
            }

            pixSize = viewer.TwipsToPixels(parMarker.Size) ;

            viewer.Canvas.SetOutlinePen(
                        parMarker.OutlineColor,
                        parMarker.OutlineStyle,
                        parMarker.OutlineBitmap,
                        parMarker.OutlinePattern,
                        viewer.TwipsToPixels(parMarker.OutlineWidth),
                        false
            );

            viewer.Canvas.SetFillBrush(
                    parMarker.Color,
                    parMarker.Bitmap,
                    parMarker.Pattern
            );

            inx = shpL.GetNumPoints() - 1;
            for ( ite = 0 ; ite <= inx ; ite++ ) {
                shpL.GetPointEx( 0, ite, ref ptX, ref ptY );
                xp = (int)( (long)( (  ptX + startX ) * viewerZoom ) + viewOffsetX );
                yp = (int)( (long)( ( -ptY + startY ) * viewerZoom ) + viewOffsetY );

                drawMarker( pixSize, Elrevia.Vcl.Units.Types.Point( xp, yp ), false ) ;
            }
        }

        freeTruncatedShape(shpL);
     }

    /** {@inheritDoc} */
    public override void DrawEditingPoints(
        )
    {
        if ( IsHidden || IsDeleted || IsEmpty ) return;

            drawEditingPointsWithoutLines();
    }

    /** {@inheritDoc} */
    public override double Distance2Part(
            TGIS_Point _ptg,
            double _prec,
            int _part,
            ref TGIS_Point _proj
        )
    {
            // Returns the distance to the nearest point and reports that point through _proj.
            // _prec and _part are ignored. With no points, the result is 1.7e+308 and _proj stays
            // equal to _ptg. On a tie, the first nearest point is kept.
            int        inx,
                       idx ;
            double     dst,
                       res ;

            res = 1.7e+308 ;
            _proj = _ptg ;

            inx = GetPartSize( 0 ) - 1;
            for ( idx = 0 ; idx <= inx ; idx++ ) {
                dst = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( _ptg, GetPoint( 0, idx ) ) ;
                if ( dst < res ) {
                    res = dst ;
                    _proj = GetPoint( 0, idx ) ;
                }
            }

            return res ;
    }

    /** {@inheritDoc} */
    public override TGIS_Point Centroid(
        )
    {
        // The centre of the projected extent, not the mean of the points. Points (0,0), (10,0) and
        // (0,2) give (5,1).
        return LorlaRel.NDK.Units.GisDefs.GisCenterPoint( ProjectedExtent ) ;
    }

    /** {@inheritDoc} */
    public override double Area(
        )
    {
        // Points enclose no area.
        return 0 ;
    }

    /** {@inheritDoc} */
    public override double Length(
        )
    {
        // Points have no length.
        return 0 ;
    }

    /** {@inheritDoc} */
    public override double PartLength(
            int _part
        )
    {
        // Points have no length, whichever part is asked for.
        return 0 ;
    }

    /** {@inheritDoc} */
    public override bool IsInsideCircle(
            TGIS_Point _center,
            double _range,
            TGIS_InsideType _itype
        )
    {
        // Empty shapes are never inside. Full requires every point to be within _range of the
        // centre, and Partial requires at least one. Centroid tests only the extent centre. Every
        // comparison counts a distance equal to _range as inside.
        int ite ;
        bool result ;

        if ( IsEmpty )
            result = false;
        else {
            result = true;
            switch (_itype)
            {
                case TGIS_InsideType.gisInsideTypeFull:
                    for ( ite = 0 ; ite <= GetPartSize(0) - 1 ; ite++ ) {
                        if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( _center, GetPoint( 0, ite ) ) > _range ) {
                            result = false;
                            break;
                        }
                    }
                    break;

                case TGIS_InsideType.gisInsideTypePartial:
                    result = false;
                    for ( ite = 0 ; ite <= GetPartSize(0) - 1 ; ite++ ) {
                        if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( _center, GetPoint( 0, ite ) ) <= _range ) {
                            result = true;
                            break;
                        }
                    }
                    break;

                case TGIS_InsideType.gisInsideTypeCentroid:
                    if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( _center, Centroid() ) <= _range )
                        result = true;
                    else
                        result = false;
                    break ;

                default:
                    result = false;
                    break;
            }
        }
        return result;
    }

    /** {@inheritDoc} */
    public override bool IsInsidePolygon(
            TGIS_ShapePolygon _shape,
            TGIS_InsideType _itype
        )
    {
        bool result;

        // Returns false for a null polygon or when either shape is empty. Otherwise a temporary
        // topology object runs a Relate test whose pattern depends on _itype. The object is freed
        // in the finally block.
        if ( ( _shape == null ) || IsEmpty || _shape.IsEmpty )
            result = false;
        else {
            var topL = new TGIS_Topology() ;
            try {
                switch (_itype)
                {
                    case TGIS_InsideType.gisInsideTypeFull:
                        result = topL.Relate( this, _shape, TextHelpers.DecodeBase64Unicode( "KgAqAEYA" ) ) ;
                        break ;
                    case TGIS_InsideType.gisInsideTypePartial:
                        result = topL.Relate( this, _shape, TextHelpers.DecodeBase64Unicode( "VAA=" ) ) ;
                        break ;
                    case TGIS_InsideType.gisInsideTypeCentroid:
                        // A temporary point shape on the polygon's layer stands for the centroid,
                        // and is freed after the test.
                        TGIS_Shape cen = new TGIS_ShapePoint( null, null, false, 0, _shape.Layer );
                        cen.AddPart();
                        cen.AddPoint( Centroid() );
                        result = topL.Relate( cen, _shape, TextHelpers.DecodeBase64Unicode( "KgAqAEYA" ) ) ;
                        object objCen = cen;
                        LorlaRel.NDK.Units.GisDefs.FreeObject( ref objCen );
                        break ;
                    default:
                        result = false;
                        break ;
                }
            }
            finally {
                object objTop = topL;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref objTop );
            }
        }
        return result;
    }

    /** {@inheritDoc} */
    public override bool IsCommonPoint(
            TGIS_Shape _shape
        )
    {
        int ite, ite2, nsizept, nsize2 ;
        bool result;

        // Tests for shared location according to the other shape's type. Types not handled here
        // return false.
        if ( ( _shape == null ) || IsEmpty || _shape.IsEmpty )
            result = false;
        else {
            result = false;
            switch (_shape.ShapeType)
            {
                // Arc: true as soon as any point of this shape lies at distance 0 from the arc.
                case TGIS_ShapeType.gisShapeTypeArc:
                    nsizept = GetPartSize( 0 );
                    for ( ite = 0 ; ite <= nsizept - 1 ; ite++ ) {
                        if ( _shape.Distance( GetPoint( 0, ite ), 0 ) == 0 ) {
                            result = true;
                            break;
                        }
                    }
                    break;

                case TGIS_ShapeType.gisShapeTypePoint:
                    // A single point delegates back to that shape's own test, with this shape as
                    // argument.
                    result = _shape.IsCommonPoint(this) ;
                    break ;

                case TGIS_ShapeType.gisShapeTypeMultiPoint:
                    // Multipoint: every pair of points is compared with GisIsSamePoint, returning
                    // at the first match. That is up to n*m comparisons.
                    nsize2 = _shape.GetPartSize( 0 );
                    nsizept = GetPartSize( 0 );
                    for ( ite2 = 0 ; ite2 <= nsize2 - 1 ; ite2++ ) {
                        for ( ite = 0 ; ite <= nsizept - 1 ; ite++ ) {
                            if ( LorlaRel.NDK.Units.GisDefs.GisIsSamePoint( _shape.GetPoint( 0, ite2 ),
                                                                           GetPoint( 0, ite ) ) )
                                return true;
                        }
                    }
                    break;

                case TGIS_ShapeType.gisShapeTypePolygon:
                    // Polygon: true when any point of this shape lies inside the polygon.
                    nsizept = GetPartSize( 0 );
                    for ( ite = 0 ; ite <= nsizept - 1 ; ite++ ) {
                        if ( LorlaRel.NDK.Units.GisLayerVector.GisIsPointInsidePolygon( GetPoint( 0, ite ), _shape as TGIS_ShapePolygon, -1 ) ) {
                            result = true;
                            break;
                        }
                    }
                    break;

                default:
                    result = false;
                    break;
            }
        }
        return result;
    }

    /** {@inheritDoc} */
    public override string ExportToWKT(
        )
    {
        int    inx, ite;
        TGIS_Point ptg;
        string outstr;

        outstr = "";
        // An empty shape yields an empty string. The projection lock is held while the points are
        // read, and the finally block always releases it.
        if ( !IsEmpty ) {
            Lock( TGIS_Lock.gisLockProjection ) ;
            try {
                outstr = TextHelpers.DecodeBase64Unicode( "TQBVAEwAVABJAFAATwBJAE4AVAAoAA==" );
                inx = GetPartSize(0) - 1;
                for ( ite = 0 ; ite <= inx ; ite++ ) {
                    ptg = GetPoint( 0, ite );
                    outstr = outstr + Elrevia.Vcl.Units.SysUtils.Format(
                                        TextHelpers.DecodeBase64Unicode( "JQBzACAAJQBzAA==" ),
                                        new object[] { LorlaRel.NDK.Units.GisDefs.DotFloatToStr( ptg.X ),
                                                       LorlaRel.NDK.Units.GisDefs.DotFloatToStr( ptg.Y ) } );
                    // The separator is added between points but not after the last one.
                    if ( ite != inx )
                        outstr = outstr + TextHelpers.DecodeBase64Unicode( "LAAgAA==" );
                }
                outstr = outstr + TextHelpers.DecodeBase64Unicode( "KQA=" );
            }
            finally {
                Unlock() ;
            }
        }
        return outstr;
    }

    /** {@inheritDoc} */
    public override unsafe void ExportToWKB(
         ref object _wkb
        )
    {
        // Writes a little-endian WKB MultiPoint (type 4) with a Point (type 1) for each stored
        // point. Size: a 9-byte header, plus for each point 1 order byte, 4 type bytes and
        // sizeof(TGIS_Point) coordinate bytes. An empty shape leaves _wkb unchanged.
        if ( !IsEmpty ) {
            Lock( TGIS_Lock.gisLockProjection ) ;
            try {
                byte[]     ms ;
                int        pos ;
                int        idx ;
                uint       val ;
                TGIS_Point ptg ;
                byte       order = 1 ;
                int        count = GetPartSize( 0 ) ;
                uint       size  = 9u + (uint)count * (uint)( 5 + sizeof( TGIS_Point ) ) ;

                // The array is created with bounds 0..size-1, so exactly size bytes fit and pos
                // ends at size.
                _wkb = Elrevia.Vcl.Units.Variants.VarArrayCreate( new int[] { 0, (int)( size - 1u ) }, 17 ) ;
                ms  = _wkb as byte[] ;
                pos = 0 ;

                val = 4u ;
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, new byte[] { order }, 1u ) ;              // byte order
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, BitConverter.GetBytes( val ), 4u ) ;     // WKB geometry type
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, BitConverter.GetBytes( (uint)count ), 4u ) ; // WKB geometry count

                for ( idx = 0 ; idx <= count - 1 ; idx++ ) {                                                            // geometry
                    val = 1u ;
                    LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, new byte[] { order }, 1u ) ;          // byte order
                    LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, BitConverter.GetBytes( val ), 4u ) ; // WKB geometry type
                    ptg = GetPoint( 0, idx ) ;
                    LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, BitConverter.GetBytes( ptg.X ), 8u ) ;
                    LorlaRel.NDK.Units.GisLayerVector.WriteBytes( ref ms, ref pos, BitConverter.GetBytes( ptg.Y ), 8u ) ;
                }
            }
            finally {
                Unlock() ;
            }
        }
    }

    /** {@inheritDoc} */
    public override void ExportToGDO(
         ref object _gdo
        )
    {
        // Size: 20-byte header (four fixed ints plus the count), then 44 bytes per point (five
        // fixed ints, X and Y, and a trailing 0 double). Example: 3 points give 20 + 132 = 152
        // bytes. An empty shape leaves _gdo unchanged.
        if ( !IsEmpty ) {
            Lock( TGIS_Lock.gisLockProjection ) ;
            try {
                byte[]     ms ;
                int        pos ;
                int        idx ;
                TGIS_Point ptg ;
                uint       count = (uint)GetPartSize( 0 ) ;
                uint       size  = 20u + count * 44u ;

                _gdo = Elrevia.Vcl.Units.Variants.VarArrayCreate( new int[] { 0, (int)( size - 1u ) }, 17 ) ;
                ms  = _gdo as byte[] ;
                pos = 0 ;

                writeInt( ref ms, ref pos, 0x0FD2FFC6 ) ;
                writeInt( ref ms, ref pos, 0x11CF8CBC ) ;
                writeInt( ref ms, ref pos, 0x0008DEAB ) ;
                writeInt( ref ms, ref pos, 0x69B70136 ) ;

                writeInt( ref ms, ref pos, count ) ;

                for ( idx = 0 ; idx <= (int)count - 1 ; idx++ ) {                   // geometry
                    writeInt( ref ms, ref pos, 0x00000028 ) ;
                    writeInt( ref ms, ref pos, 0x0FD2FFC0 ) ;
                    writeInt( ref ms, ref pos, 0x11CF8CBC ) ;
                    writeInt( ref ms, ref pos, 0x0008DEAB ) ;
                    writeInt( ref ms, ref pos, 0x69B70136 ) ;
                    ptg = GetPoint( 0, idx ) ;
                    writeDouble( ref ms, ref pos, ptg ) ;
                    // A zero double follows each X and Y pair, which is why each point takes 44
                    // bytes rather than 36.
                    writeDouble( ref ms, ref pos, 0d ) ;
                }
            }
            finally {
                Unlock() ;
            }
        }
    }

    /// <summary>
    /// Writes the value least significant byte first, whatever the platform's own byte order.
    /// </summary>
    private static void writeInt(
      ref byte[] _ms, ref int _i, uint _vvi)
    {
      var b = new byte[4];

      b[0] = (byte)(_vvi);
      b[1] = (byte)(_vvi >> 8);
      b[2] = (byte)(_vvi >> 16);
      b[3] = (byte)(_vvi >> 24);
      LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _ms, ref _i, b, 4);
    }

    /// <summary>
    /// Copies the BitConverter bytes (platform order) into a fixed 8-byte buffer, capping the copy
    /// at 8 bytes.
    /// </summary>
    private static void writeDouble(
      ref byte[] _ms, ref int _i, double _vvd)
    {
      var b = new byte[8];
      var tmp = BitConverter.GetBytes(_vvd);
      if (tmp != null)
      {
        var length = tmp.Length;
        var array = b;
        if (length > 8) length = 8;
        Array.Copy(
          tmp, array,
          length);
      }

      LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _ms, ref _i, b, 8);
    }

    /// <summary>
    /// Writes X and then Y as 8 bytes each, 16 in all. Buffer b is reused, and the second copy
    /// overwrites all 8 of its bytes.
    /// </summary>
    private static void writeDouble(
      ref byte[] _ms, ref int _i, TGIS_Point _ptg)
    {
      var b = new byte[8];
      var tmp = BitConverter.GetBytes(_ptg.X);
      if (tmp != null)
      {
        var length = tmp.Length;
        var array = b;
        if (length > 8) length = 8;
        Array.Copy(
          tmp, array,
          length);
      }

      LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _ms, ref _i, b, 8);

      tmp = BitConverter.GetBytes(_ptg.Y);
      if (tmp != null)
      {
        var length = tmp.Length;
        var array = b;
        if (length > 8) length = 8;
        Array.Copy(
          tmp, array,
          length);
      }

      LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _ms, ref _i, b, 8);

   }

    /** <summary>
      *   Way to interface inherited instance of TGIS_ShapeMultiPoint
      * </summary>
      */
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class MultiPointFactory : TGIS_Shape.ShapeDescriptor {
        /** <summary>
          *   Factory object instance.
          * </summary>
          */
        public static TGIS_ShapeMultiPoint.MultiPointFactory Instance52;

        /** <summary>
          *   Create factory.
          * </summary>
          */
        public MultiPointFactory() {
            // Records the instance type and links this descriptor to the base shape descriptor
            // held in Instance50.
            FInstanceTypeHandle = typeof( TGIS_ShapeMultiPoint ).TypeHandle;
            FClassParent = TGIS_Shape.ShapeDescriptor.Instance50;
        }

        /// <summary>
        /// Instance52 is created on first use of the factory type, and the multipoint class
        /// constructor is then forced to run as well.
        /// </summary>
        static MultiPointFactory() {
            Instance52 = new TGIS_ShapeMultiPoint.MultiPointFactory();
            RuntimeHelpers.RunClassConstructor( typeof( TGIS_ShapeMultiPoint ).TypeHandle );
        }

        /** <summary>
          *   Create an instance of a shape based on a source shape or byte array.
          * </summary>
          * <param name="_source">
          *   Create from shape
          * </param>
          * <param name="_ptr">
          *   Byte array to be used; if null, it will be allocated
          * </param>
          * <param name="_mapped">
          *   If True then _ptr byte array will be allocated as mapped shape
          * </param>
          * <param name="_uid">
          *   Manual uid; <b>deprecated - cannot be enforced</b>
          * </param>
          * <param name="_layer">
          *   Create from layer
          * </param>
         */
        override public object CreateShape(
            TGIS_Shape    _source = null,
            TGIS_Bytes    _ptr    = null,
            bool          _mapped = false,
            int           _uid    = -1,
            TGIS_LayerVector _layer  = null
            ) {
            return new TGIS_ShapeMultiPoint(  _source, _ptr, _mapped, _uid, _layer );
        }
    }
}
}
