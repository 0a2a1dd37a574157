/*
 * Represents a shape made of one X/Y pair of doubles, kept in the FPoints byte buffer at offsets 0
 * and 8 in the layer's stored coordinates. Callers create the buffer with AddPart and then write
 * it with AddPoint. AddPoint unprojects through the owning layer, and GetPoint, GetPointEx and
 * prepareScreenPoint project back, unless the lock state is at or above gisLockProjection. The
 * lock state also decides whether AddPoint grows the layer extent and updates the index at once,
 * or whether Unlock does it later. Draw maps the projected point to pixels and paints a symbol or
 * a filled marker. The export methods take a projection lock so that WKT, WKB and GDO output carry
 * the stored coordinates.
 */
using System;
using System.Data;
using System.Drawing;
using System.Text;

namespace LorlaRel.NDK
{
    using Elrevia.Delphi;
    using Elrevia.Vcl.Units;
    using LorlaRel.NDK.Units;

    [TUnitName("LorlaRel.NDK.GisLayerVector")]
    public class TGIS_ShapePoint : TGIS_Shape
    {
        /// <summary>
        ///   TGIS_Shape class implements point shape.
        /// </summary>
        public TGIS_ShapePoint(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_Shape _source,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_Bytes _ptr,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool _mapped,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int _uid,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_LayerVector _layer
        )
            : base(_source, _ptr, _mapped, _uid, _layer)
        {
            // The base constructor runs first, so the shape type is set to point here even when
            // _source is a shape of another type.
            FShapeType = TGIS_ShapeType.gisShapeTypePoint;
        }

        static TGIS_ShapePoint()
        {
            // Runs GisLayerVector's static constructor before this class is first used, because
            // several methods below call its static helpers.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
        }

        /// <inheritdoc/>
        protected internal override TGIS_Extent getExtent()
        {
            // Builds a zero-size extent from the raw buffer values, so the result is in stored
            // coordinates and is not projected. getBoundingBoxFull projects it.
            TGIS_Extent tmpResult_getExtent = new TGIS_Extent();
            tmpResult_getExtent.XMin = FPoints.ReadDouble(0);
            tmpResult_getExtent.YMin = FPoints.ReadDouble(8);
            tmpResult_getExtent.XMax = tmpResult_getExtent.XMin;
            tmpResult_getExtent.YMax = tmpResult_getExtent.YMin;
            return tmpResult_getExtent;
        }

        /// <inheritdoc/>
        protected internal override TGIS_Extent getBoundingBoxFull()
        {
            // Grows the projected extent by the on-screen footprint of the marker, its outline and
            // any label, converted back to map units by dividing by Zoom. Worked example with no
            // label: suppose TwipsToPixels gives 12 for the marker and 3 for the outline, and Zoom
            // is 2. Then offsx is 12/4+1+3 = 7 and lx is 0, so each side moves out by 7/2 = 3.5
            // map units.
            TGIS_Viewer v;
            int lsize, ll;
            double lx, ly;
            TGIS_Extent r;
            int loutlinewidth, offsx, offsy;
            TGIS_ParamsMarker l;
            TGIS_ParamsLabel la;

            v = Viewer;

            // With a layer, the extent is projected into the layer's display coordinates. Without
            // one, the stored extent is used as it stands.
            if (Layer != null)
            {
                r = Layer.projectExtent(Extent);
            }
            else
            {
                r = Extent;
            }

            l = Params.Marker;
            if (l.Symbol != null)
            {
                // A symbol's Size is multiplied by 3 and used without twips conversion, unlike the
                // plain marker size in the other branch.
                lsize = l.Symbol.Size;
                // The sentinel value is replaced by -1000 before scaling, and the same
                // substitution is made for Size and OutlineWidth below.
                if (lsize == -268435455)
                    lsize = -1000;
                lsize *= 3;
            }
            else
            {
                lsize = l.Size;
                if (lsize == -268435455)
                    lsize = -1000;
                lsize = v.TwipsToPixels(lsize * 3);
            }

            loutlinewidth = l.OutlineWidth;
            if (loutlinewidth == -268435455)
                loutlinewidth = -1000;
            loutlinewidth = v.TwipsToPixels(loutlinewidth * 3);

            // The division is integer division, so a 10-pixel marker gives 10/4+1 = 3. The outline
            // width in pixels is then added to that margin.
            offsx = lsize / 4 + 1;
            offsx += loutlinewidth;
            offsy = offsx;

            // Zoom is pixels per map unit, so dividing the pixel size by it gives half the
            // marker's size in map units. This value only matters when a label is configured,
            // because the else branch below resets it to zero.
            lx = lsize / v.Zoom / 2 + loutlinewidth + 1;
            ly = lx;

            la = Params.Labels;
            // A label exists when either a field name or a fixed value is set. Its width, height
            // and outline, in twips, are converted to pixels and then to map units, and added to
            // the marker margin.
            if (!string.IsNullOrEmpty(la.Field) || !string.IsNullOrEmpty(la.Value))
            {
                ll = la.OutlineWidth;
                lx = (lx + v.TwipsToPixels((ll + la.Width + offsx))) / v.Zoom;
                ly = (ly + v.TwipsToPixels((ll + la.Height + offsy))) / v.Zoom;
            }
            else
            {
                lx = 0;
                ly = 0;
            }

            // Every side gets the same pixel margin converted by Zoom, plus the label allowance in
            // map units.
            r.XMin = r.XMin - offsx / v.Zoom - lx;
            r.XMax = r.XMax + offsx / v.Zoom + lx;
            r.YMin = r.YMin - offsy / v.Zoom - ly;
            r.YMax = r.YMax + offsy / v.Zoom + ly;

            return r;
        }

        /// <inheritdoc/>
        protected internal override int getSmartSize()
        {
            // Reads the smart-size attribute of this shape as an integer. There is no field name,
            // or the value cannot be converted or parsed, both give 0, because any exception is
            // caught.
            TGIS_ParamsMarker p;
            int rs;

            p = Params.Marker;
            if (!string.IsNullOrEmpty(p.SmartSizeField))
            {
                try
                {
                    rs = SysUtils.StrToInt(Convert.ToString(GetField(p.SmartSizeField)));
                }
                catch
                {
                    rs = 0;
                }
            }
            else
            {
                rs = 0;
            }
            return rs;
        }

        /// <inheritdoc/>
        protected internal override int getPartOffset(int _part)
        {
            int rs;

            // A point has a single part that starts at the beginning of the buffer, so the part
            // offset is 0 for every index.
            rs = 0;

            return rs;
        }


        /// <inheritdoc/>
        protected internal override void setPoint([System.Runtime.InteropServices.In] int _part,
                                                 [System.Runtime.InteropServices.In] int _pos,
                                                 [System.Runtime.InteropServices.In] TGIS_Point _ptg)
        { 
        }

        /// <inheritdoc/>
        protected internal override void setPoint3D([System.Runtime.InteropServices.In] int _part,
                                         [System.Runtime.InteropServices.In] int _pos,
                                         [System.Runtime.InteropServices.In] TGIS_Point3D _ptg)
        {
        }

        /// <inheritdoc/>
        protected internal override void setExtentByPoint([System.Runtime.InteropServices.In] TGIS_Point _ptg)
        {
        }

        /// <inheritdoc/>
        protected internal override TGIS_Shape getIntersectInternal([System.Runtime.InteropServices.In] TGIS_Extent _extent,
                                                                    [System.Runtime.InteropServices.In] bool _lockInternal2
                                                                    )
        {
            // Returns a new point only when this one lies fully inside _extent. Otherwise it
            // returns null, because a point cannot be clipped.
            TGIS_ShapePoint rs;

            if (IsInsideExtent(_extent, TGIS_InsideType.gisInsideTypeFull) == true)
            {
                // The new shape keeps this shape's Uid and layer but is not mapped, so it gets its
                // own buffer through AddPart.
                rs = new TGIS_ShapePoint(null, null,
                                         false, // not mapped
                                         this.Uid,
                                         Layer);
                // The lock is taken before AddPart and AddPoint. AddPoint then skips its immediate
                // layer-extent and index update, which runs only when there is no lock, and Unlock
                // applies the rules for the chosen lock kind.
                if (_lockInternal2 == true)
                    rs.Lock(TGIS_Lock.gisLockInternal2);
                else
                    rs.Lock(TGIS_Lock.gisLockInternal);

                rs.AddPart();
                // GetPoint returns projected coordinates and AddPoint unprojects them again while
                // the lock is below gisLockProjection, so the copy stores the same values.
                rs.AddPoint(GetPoint(0, 0));

                rs.Unlock();
            }
            else
            {
                rs = null;
            }

            return rs;
        }

        /// <inheritdoc/>
        public override TGIS_Shape CreateCopy()
        {
            TGIS_Shape rs;

            // The copy gets uid 0 and no layer, so GetPoint on the copy returns the stored
            // coordinates without projection.
            rs = new TGIS_ShapePoint(this, null, false, 0, null);
            rs.unmapGeometry();

            return rs;
        }

        /// <inheritdoc/>
        public override void Unlock()
        {
            // An unlocked shape has nothing to commit.
            if (LockState == TGIS_Lock.gisLockNone)
                return;
            else if (LockState == TGIS_Lock.gisLockInternal2)
                IsChangePending = false;
            else
            {
                // The finally block resets the lock and the pending flag even on the early returns
                // below, so a shape that has no pending change, is mapped or is empty still leaves
                // the locked state.
                try
                {
                    if (!IsChangePending)
                        return;
                    else if (IsMapped)
                        return;
                    else if (IsEmpty)
                        return;
                    else
                    {
                        if (Layer != null)
                        {
                            // The layer extent is widened only for lock kinds ordered below
                            // gisLockInternal. The index is updated for any lock kind that reaches
                            // this point while the shape has a layer.
                            if ((int)LockState < (int)TGIS_Lock.gisLockInternal)
                                Layer.Extent = GisDefs.GisMaxExtent(Layer.Extent, Extent);

                            // update layer index
                            UpdateIndex();
                        }
                    }
                }
                finally
                {
                    LockState = TGIS_Lock.gisLockNone;
                    IsChangePending = false;
                }
            }
        }

        /// <inheritdoc/>
        public override void AddPoint([System.Runtime.InteropServices.In] TGIS_Point _ptg)
        {
            TGIS_Extent lext;
            TGIS_Point lptg;

            // A 3D shape sends the call on as 3D with a 2D-to-3D conversion, so a 2D point is
            // never written into a 3D layout.
            if (Is3D)
            {
                AddPoint3D(GisDefs.GisPoint3DFrom2D(_ptg));
            }
            else
            {
                // The geometry is unmapped before the buffer is written, so the write goes to this
                // shape's own storage.
                unmapGeometry();

                // Below gisLockProjection the incoming point is taken as projected and is
                // unprojected into the layer's stored coordinates. At or above that lock it is
                // stored as given, which is the rule GetPoint reverses.
                if ((int)LockState < (int)TGIS_Lock.gisLockProjection)
                {
                    if (Layer != null)
                        lptg = Layer.Unproject(_ptg);
                    else
                        lptg = _ptg;
                }
                else
                {
                    lptg = _ptg;
                }

                // A point holds one coordinate, so each call overwrites the single pair instead of
                // appending to it.
                FPoints.WriteDouble(0, lptg.X);
                FPoints.WriteDouble(8, lptg.Y);

                // !! expand extent without representing geometry
                lext.XMin = lptg.X;
                // The extent used here is the stored coordinate with zero size, matching
                // getExtent.
                lext.XMax = lptg.X;
                lext.YMin = lptg.Y;
                lext.YMax = lptg.Y;

                // Only an unlocked shape on a layer updates the layer at once. A locked shape
                // leaves this to Unlock.
                if ((LockState == TGIS_Lock.gisLockNone) && (Layer != null))
                {
                    Layer.Extent = GisDefs.GisMaxExtent(Layer.Extent, lext);

                    // update layer index
                    UpdateIndex();
                }

                // Cached drawing or derived data must be rebuilt after the coordinate changes.
                IsCacheValid = false;
            }
        }

        /// <inheritdoc/>
        public override void AddPoint3D([System.Runtime.InteropServices.In] TGIS_Point3D _ptg)
        {
            // AddPoint3D stores data only for a 2D shape, by dropping Z and sending the point on
            // to AddPoint.
            if (!Is3D)
            {
                AddPoint(GisDefs.GisPoint2DFrom3D(_ptg));
            }
        }

        /// <inheritdoc/>
        public override void AddPart()
        {
            Byte[] lb;
            // The buffer is sized for exactly one TGIS_Point and is created only when the shape is
            // empty. Calling AddPart again on a point that has data keeps its coordinate. The
            // layer is touched and the fixed flag is cleared in both cases.
            unmapGeometry();
            FIsFixed = false;
            touchLayer();

            lb = null;
            if (IsEmpty)
            {
                lb = new Byte[System.Runtime.InteropServices.Marshal.SizeOf(typeof(TGIS_Point))];
                FPoints = new TGIS_Bytes(lb, 0);
                IsCacheValid = false;
            }
        }

        /// <inheritdoc/>
        public override TGIS_Point GetPoint(
                                            [System.Runtime.InteropServices.In] int _part, 
                                            [System.Runtime.InteropServices.In] int _pos
                                           )
        {
            TGIS_Point lptg;

            // For a 3D shape the point comes from GetPoint3D with Z dropped. For a 2D shape the
            // stored pair is read and projected through the layer unless the lock is at or above
            // gisLockProjection, which is how the exports get stored coordinates.
            if (Is3D)
            {
                lptg = GisDefs.GisPoint2DFrom3D(GetPoint3D(_part, _pos));
            }
            else
            {
                // _part and _pos are ignored, so any index returns the single stored point.
                lptg.X = FPoints.ReadDouble(0);
                lptg.Y = FPoints.ReadDouble(8);
                if ((int)LockState < (int)TGIS_Lock.gisLockProjection)
                {
                    if (Layer != null)
                        lptg = Layer.Project(lptg);
                }
            }

            return lptg;
        }

        /// <inheritdoc/>
        public override void GetPointEx(
                                         [System.Runtime.InteropServices.In] int _part,
                                         [System.Runtime.InteropServices.In] int _pos,
                                         ref Double _x,
                                         ref Double _y
                                        )
        {
            TGIS_Point lptg;

            // This is the same logic as GetPoint but returns through ref parameters, and it is
            // used where a TGIS_Point value is not wanted.
            if (Is3D)
                GetPoint3DEx(_part, _pos, ref _x, ref _y);
            else
            {
                lptg.X = FPoints.ReadDouble(0);
                lptg.Y = FPoints.ReadDouble(8);
                if ((int)LockState < (int)TGIS_Lock.gisLockProjection)
                {
                    if (Layer != null)
                        lptg = Layer.Project(lptg);
                }
                _x = lptg.X;
                _y = lptg.Y;
            }
        }

        /// <inheritdoc/>
        public override TGIS_Point3D GetPoint3D(
                                                 [System.Runtime.InteropServices.In] int _part,
                                                 [System.Runtime.InteropServices.In] int _pos
                                                )
        {
            TGIS_Point3D rs = new TGIS_Point3D();

            // Only a 2D shape fills the result, with Z taken from the 2D-to-3D helper. Otherwise
            // the default value is returned.
            if (!Is3D)
            {
                rs = GisDefs.GisPoint3DFrom2D(GetPoint(_part, _pos));
            }

            return rs;
        }

        /// <inheritdoc/>
        public override void GetPoint3DEx(
                                           [System.Runtime.InteropServices.In] int _part,
                                           [System.Runtime.InteropServices.In] int _pos,
                                           ref Double _x,
                                           ref Double _y
                                         )
        {
            // Only a 2D shape sends the call on to GetPointEx. Otherwise _x and _y are left as the
            // caller passed them.
            if (!Is3D)
            {
                GetPointEx(_part, _pos, ref _x, ref _y);
            }
        }

        /// <inheritdoc/>
        public override int GetNumPoints()
        {
            int rs;

            // The count depends only on whether a buffer exists, not on IsEmpty. GetPartSize below
            // uses IsEmpty instead.
            if (FPoints != null)
                rs = 1;
            else
                rs = 0;

            return rs;
        }

        /// <inheritdoc/>
        public override int GetNumParts()
        {
            int rs;

            if (FPoints != null)
                rs = 1;
            else
                rs = 0;

            return rs;
        }

        /// <inheritdoc/>
        public override int GetPartSize(
                                        [System.Runtime.InteropServices.In] int _part
                                         )
        {
            int rs;

            // A non-empty point has one part that holds one coordinate.
            if (IsEmpty)
                rs = 0;
            else
                rs = 1;

            return rs;
        }

        /// <inheritdoc/>
        public override void Draw()
        {
            // The CoordState fields hold this method's screen transform. StartY holds Zoom,
            // Segments and Flags hold the pixel X and Y offsets, StartX and Radius hold the
            // viewport-shifted extent origin, and prepareScreenPoint writes the pixel position
            // into Kind and Count.
            DrawHolder.CoordState lp = new DrawHolder.CoordState();
            if (IsHidden || IsDeleted || IsEmpty)
                return;

            TGIS_ParamsMarker lprm;

            TGIS_Viewer lv;
            lv = Viewer;

            lprm = Params.Marker;
            // A marker of size zero draws nothing.
            if (lprm.Size == 0)
                return;

            lp.StartY = lv.Zoom;

            // A zoom of zero or less would make the pixel transform meaningless, so drawing is
            // aborted.
            if (lp.StartY <= 0)
                SysUtils.Abort();

            Bitmap lbitmap;

            lp.Segments = lv.ViewportOffset.X + lv.PrintShiftPt.X;
            lp.Flags = lv.ViewportOffset.Y + lv.PrintShiftPt.Y;

            TGIS_Extent ext = lv.Extent;
            // X is measured from the extent's left edge. Radius is taken from the top edge, and
            // prepareScreenPoint subtracts Y from it, so screen Y grows downward as map Y
            // decreases.
            lp.StartX = -ext.XMin - lv.Viewport.X;
            lp.Radius = lv.Extent.YMax - lv.Viewport.Y;

            if (lprm.Symbol != null)
            {
                // The symbol is prepared with the marker's size, colours and rotation before its
                // screen position is computed, drawn there, and then released.
                lprm.Symbol.Prepare(lv, lprm.Size, lprm.Color,
                                    lprm.OutlineColor, lprm.SymbolRotate, 0, TGIS_LabelPositions.gisLabelPositionAutoTopMost);

                prepareScreenPoint(ref lp, this);

                lprm.Symbol.Draw(lp.Kind, lp.Count);

                lprm.Symbol.Unprepare();
                //marker
                if (IsSelected)
                {
                    prepareScreenPoint(ref lp, this);
                    int lSize = lv.TwipsToPixels(lprm.Size);
                    drawMarker(
                                lSize,
                                Types.Point(lp.Kind, lp.Count),
                                true
                              );
                }
            }
            else
            {
                lbitmap = lprm.Bitmap;
                // Brush origin alignment is needed only for patterned or bitmap fills. Solid and
                // clear fills skip it.
                if (((lprm.Pattern != TGIS_BrushStyle.gisBsSolid) && (lprm.Pattern != TGIS_BrushStyle.gisBsClear)) || (lprm.Bitmap != null))
                {
                    TGIS_Extent mbr = this.BoundingBox;

                    int org_x, org_y;
                    // The bounding box's top-left corner is put through the same screen transform
                    // as the point, so the pattern tiling starts at that corner and not at the
                    // canvas origin.
                    org_x = (int)((long)System.Math.Round((mbr.XMin + lp.StartX) * lp.StartY) + lp.Segments);
                    org_y = (int)((long)System.Math.Round((-mbr.YMax + lp.Radius) * lp.StartY) + lp.Flags);

                    // The origin is reduced modulo the bitmap's size, or modulo 8 when there is no
                    // usable bitmap, to keep it within one tile. A bitmap with zero area falls
                    // back to 8.
                    if (lbitmap != null && (lbitmap.Width * lbitmap.Height > 0))
                        lv.Canvas.SetBrushOrgEx(org_x % lbitmap.Width, org_y % lbitmap.Height);
                    else
                        lv.Canvas.SetBrushOrgEx(org_x % 8, org_y % 8);
                }

                prepareScreenPoint(ref lp, this);
                int Size = lv.TwipsToPixels(lprm.Size);

                // The fill brush and the outline pen must be set before drawMarker, which paints
                // with the canvas's current brush and pen. The outline width is converted from
                // twips to pixels.
                lv.Canvas.SetFillBrush(lprm.Color, lprm.Bitmap, lprm.Pattern);
                lv.Canvas.SetOutlinePen(lprm.OutlineColor,
                                      lprm.OutlineStyle,
                                      lprm.OutlineBitmap,
                                      lprm.OutlinePattern,
                                      lv.TwipsToPixels(lprm.OutlineWidth),
                                      false
                                     );

                drawMarker(
                           Size,
                           Types.Point(lp.Kind, lp.Count),
                           false
                          );
            }
        }

        /// <inheritdoc/>
        public override void DrawEditingPoints()
        {
            // Hidden, deleted or empty points show no editing handles. A point has no segments, so
            // only the vertex handles are drawn.
            if (IsHidden || IsDeleted || IsEmpty)
                return;

            drawEditingPointsWithoutLines();
        }

        /// <inheritdoc/>
        public override Double Distance2Part(
                                             [System.Runtime.InteropServices.In] TGIS_Point _ptg,
                                             [System.Runtime.InteropServices.In] Double _prec,
                                             [System.Runtime.InteropServices.In] int _part,
                                             ref TGIS_Point _proj
                                             )
        {
            Double rs;

            TGIS_Point pp;
            // _prec and _part are ignored. The result is the straight-line distance from _ptg to
            // the single projected point, and that point is also the nearest point.
            pp = GetPoint(0, 0);
            rs = GisDefs.GisLineLength(pp, _ptg);
            _proj = pp;

            return rs;
        }

        /// <inheritdoc/>
        public override TGIS_Point Centroid()
        {
            TGIS_Point rs;

            // The centroid of a single point is the point itself, in projected coordinates.
            rs = GetPoint(0, 0);
            return rs;
        }


        /// <inheritdoc/>
        public override Double Area()
        {
            Double rs;

            // A point has no area and no length, so Area, Length and PartLength return 0.
            rs = 0.0;
            return rs;
        }

        /// <inheritdoc/>
        public override Double Length()
        {
            Double rs;

            rs = 0.0;
            return rs;
        }

        /// <inheritdoc/>
        public override Double PartLength(
                                           [System.Runtime.InteropServices.In] int _part
                                          )
        {
            Double rs;

            rs = 0.0;
            return rs;
        }

        /// <inheritdoc/>
        public override bool IsInsideCircle(
                                             [System.Runtime.InteropServices.In] TGIS_Point _center,
                                             [System.Runtime.InteropServices.In] Double _range,
                                             [System.Runtime.InteropServices.In] TGIS_InsideType _itype
                                            )
        {
            bool rs;
            TGIS_Point pt;
            Double dx, dy;

            // _itype is ignored. The test uses the Euclidean distance in projected coordinates and
            // includes the boundary. Example: center (0,0), range 5 and point (3,4) give a
            // distance of 5, which is not greater than 5, so the result is true.
            if (IsEmpty)
                rs = false;
            else
            {
                rs = true;

                pt = GetPoint(0, 0);
                dx = _center.X - pt.X;
                dx *= dx;
                dy = _center.Y - pt.Y;
                dy *= dy;
                if ((System.Math.Sqrt(dx + dy)) > _range)
                    rs = false;
            }

            return rs;
        }

        /// <inheritdoc/>
        public override bool IsInsidePolygon(
                                             [System.Runtime.InteropServices.In] TGIS_ShapePolygon _shape,
                                             [System.Runtime.InteropServices.In] TGIS_InsideType _itype
                                             )
        {
            bool rs;

            // A null or empty polygon, or an empty point, never contains the point. Otherwise the
            // first point goes to the shared point-in-polygon helper.
            if ((_shape == null) || IsEmpty || _shape.IsEmpty)
                rs = false;
            else
            {
                rs = GisLayerVector.GisIsPointInsidePolygon
                                                             (
                                                               GetFirstPoint(),
                                                               _shape, -1
                                                             );
            }

            return rs;
        }

        /// <inheritdoc/>
        public override bool IsCommonPoint(
                                            [System.Runtime.InteropServices.In] TGIS_Shape _shape
                                           )
        {
            bool rs;
            int j, k, partshapesize;

            if ((_shape == null) || IsEmpty || _shape.IsEmpty)
                return false;
            else
            {
                rs = false;
                // Each shape type has its own test. An arc needs an exact distance of zero. A
                // point or multipoint needs a matching coordinate. A polygon needs containment.
                // Every other type gives false.
                switch (_shape.ShapeType)
                {
                    case TGIS_ShapeType.gisShapeTypeArc:
                        if (_shape.Distance(GetPoint(0, 0), 0) == 0)
                            rs = true;
                        break;
                    case TGIS_ShapeType.gisShapeTypePoint:
                        if (GisDefs.GisIsSamePoint(_shape.GetPoint(0, 0), GetPoint(0, 0)) == true)
                            rs = true;
                        break;
                    case TGIS_ShapeType.gisShapeTypeMultiPoint:
                        partshapesize = _shape.GetPartSize(0);
                        // j only counts how many iterations remain while k walks forward from 0,
                        // so each point of part 0 is compared once, and the loop stops at the
                        // first match.
                        for (k = 0, j = partshapesize - 1; j >= 0; j--, k++)
                        {
                            if (GisDefs.GisIsSamePoint(_shape.GetPoint(0, k), GetPoint(0, 0)) == true)
                            {
                                rs = true;
                                break;
                            }
                        }
                        break;
                    case TGIS_ShapeType.gisShapeTypePolygon:
                        // The polygon case uses an as cast. The helper receives null when the
                        // shape's type says polygon but its class is a different one.
                        if (GisLayerVector.GisIsPointInsidePolygon(
                                                                    GetPoint(0, 0),
                                                                    _shape as TGIS_ShapePolygon, -1
                                                                  ))
                            rs = true;
                        break;
                    default:
                        rs = false;
                        break;
                }
            }

            return rs;
        }

        /// <inheritdoc/>
        public override string ExportToWKT()
        {
            string rs;

            // An empty point gives an empty string.
            rs = "";
            if (!IsEmpty)
            {
                // The projection lock makes GetPoint return the stored coordinates without
                // projection. Unlock in finally releases it even when formatting throws.
                Lock(TGIS_Lock.gisLockProjection);
                try
                {
                    TGIS_Point p1;
                    p1 = GetPoint(0, 0);

                    rs = string.Format(
                                        "POINT({0} {1})",
                                            GisDefs.DotFloatToStr(p1.X),
                                            GisDefs.DotFloatToStr(p1.Y)
                                       );
                }
                finally
                {
                    Unlock();
                }
            }

            return rs;
        }

        /// <inheritdoc/>
        public override void ExportToWKB(ref object _wkb)
        {
            if (!IsEmpty)
            {
                Lock(TGIS_Lock.gisLockProjection);
                try
                {
                    UInt32 sz;
                    // The buffer size is the 1-byte order flag and the 4-byte type code, plus the
                    // part and point sizes of this shape.
                    sz = (UInt32)(5 + PartsSize + PointsSize);
                    _wkb = Variants.VarArrayCreate(new int[] { 0, (Int32)(sz - 1) }, 17);
                    byte[] array;
                    Int32 offset = 0;
                    byte bv;
                    UInt32 iv;
                    TGIS_Point ptg;

                    // The variant array created above is used as a byte array, and WriteBytes
                    // advances offset after each field.
                    array = _wkb as byte[];
                    // byte order: little endian
                    bv = 1;
                    // The byte-order marker 1 means little-endian in WKB. BitConverter output is
                    // in the machine's byte order, so the file matches this marker only on a
                    // little-endian machine.
                    GisLayerVector.WriteBytes(ref array, ref offset, new byte[] { bv }, 1u);
                    // geometry type: point
                    iv = 1u;
                    GisLayerVector.WriteBytes(ref array, ref offset, System.BitConverter.GetBytes(iv), 4u);
                    ptg = GetPoint(0, 0);
                    GisLayerVector.WriteBytes(ref array, ref offset, System.BitConverter.GetBytes(ptg.X), 8u);
                    GisLayerVector.WriteBytes(ref array, ref offset, System.BitConverter.GetBytes(ptg.Y), 8u);
                }
                finally
                {
                    Unlock();
                }
            }
        }

        /// <inheritdoc/>
        public override void ExportToGDO(ref object _gdo)
        {
            if (!IsEmpty)
            {
                UInt32 iv;

                Lock(TGIS_Lock.gisLockProjection);
                try
                {
                    UInt32 sz;
                    // The 40 bytes are four 4-byte header values, two 8-byte coordinates and one
                    // 8-byte zero value: 16 + 16 + 8 = 40.
                    sz = 40;
                    _gdo = Variants.VarArrayCreate(new int[] { 0, (Int32)(sz - 1) }, 17);
                    byte[] array;
                    Int32 offset = 0;

                    array = _gdo as byte[];
                    // The four header constants are written in this fixed order, each one
                    // little-endian through writeUInt32.
                    iv = 265486272u;
                    writeUInt32(ref array, ref offset, iv);
                    iv = 298814652u;
                    writeUInt32(ref array, ref offset, iv);
                    iv = 581291u;
                    writeUInt32(ref array, ref offset, iv);
                    iv = 1773601078u;
                    writeUInt32(ref array, ref offset, iv);
                    TGIS_Point ptg;

                    ptg = GetPoint(0, 0);
                    writeDoubleXY(ref array, ref offset, ptg);
                    // A zero double fills the final 8 bytes after X and Y.
                    writeDouble(ref array, ref offset, 0d);
                }
                finally
                {
                    Unlock();
                }
            }
        }

        /// <summary>
        /// Computes the same projected coordinate as GetPointEx for 2D shapes, reading the buffer
        /// directly. It then applies the Draw transform: pixel = round((coordinate + origin) *
        /// Zoom) + offset, with Y negated. Example: X 105, StartX -100, Zoom 2 and offset 10 give
        /// round(5*2)+10 = 20.
        /// </summary>
        static private void prepareScreenPoint([System.Runtime.InteropServices.In] ref DrawHolder.CoordState _state, 
                                      [System.Runtime.InteropServices.In] TGIS_ShapePoint _shape)
        {
            Double ldx, ldy;

            ldx = 0.0;
            ldy = 0.0;
            if (_shape.Is3D)
            {
                _shape.GetPoint3DEx(0, 0, ref ldx, ref ldy);
            }
            else
            {
                TGIS_Point lptg;

                lptg.X = _shape.FPoints.ReadDouble(0);
                lptg.Y = _shape.FPoints.ReadDouble(8);
                if ((int)_shape.LockState < (int)TGIS_Lock.gisLockProjection)
                {
                    if (_shape.Layer != null)
                        lptg = _shape.Layer.Project(lptg);
                }
                ldx = lptg.X;
                ldy = lptg.Y;
            }

            // The result is rounded to a long before it is narrowed to int.
            _state.Kind = (int)((long)System.Math.Round((ldx + _state.StartX) * _state.StartY) + _state.Segments);
            _state.Count = (int)((long)System.Math.Round((-ldy + _state.Radius) * _state.StartY) + _state.Flags);
        }

        /// <summary>
        /// Writes the value least significant byte first, whatever byte order the machine uses.
        /// </summary>
        static private void writeUInt32(ref byte[] _buffer, ref int _offset, uint _value)
        {
            byte[] d;

            d = new byte[4];
            d[0] = (byte)_value;
            d[1] = (byte)(_value >> 8);
            d[2] = (byte)(_value >> 16);
            d[3] = (byte)(_value >> 24);
            GisLayerVector.WriteBufferBytes(ref _buffer, ref _offset, d, 4u);
        }

        /// <summary>
        /// BitConverter gives 8 bytes for a double in the machine's byte order. The copy is capped
        /// at 8 bytes so that exactly 8 are written.
        /// </summary>
        static private void writeDouble(ref byte[] _buffer, ref int _offset, Double _value)
        {
            byte[] d;

            d = new byte[8];

            byte[] src = System.BitConverter.GetBytes(_value);
            if (src != null)
            {
                Int32 srclen = src.Length;
                byte[] dst = d;
                if (srclen > 8) srclen = 8;
                System.Array.Copy(src, dst, srclen);
            }

            GisLayerVector.WriteBufferBytes(ref _buffer, ref _offset, d, 8u);
        }

        /// <summary>
        /// Writes X and then Y as two 8-byte doubles. The buffer d is reused, and each copy
        /// overwrites all 8 of its bytes.
        /// </summary>
        static private void writeDoubleXY(ref byte[] _buffer, ref int _offset, TGIS_Point _value)
        {
            byte[] d;

            d = new byte[8];

            byte[] src = System.BitConverter.GetBytes(_value.X);
            if (src != null)
            {
                Int32 srclen = src.Length;
                byte[] dst = d;
                if (srclen > 8) srclen = 8;
                System.Array.Copy(src, dst, srclen);
            }

            GisLayerVector.WriteBufferBytes(ref _buffer, ref _offset, d, 8u);

            byte[] src1 = System.BitConverter.GetBytes(_value.Y);
            if (src1 != null)
            {
                Int32 srclen = src1.Length;
                byte[] dst = d;
                if (srclen > 8) srclen = 8;
                System.Array.Copy(src1, dst, srclen);
            }

            GisLayerVector.WriteBufferBytes(ref _buffer, ref _offset, d, 8u);
        }

        /// <summary>
        ///   Class containing type information of GisClassFactory class.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)] 
        [System.CLSCompliant(false)]
        public class ShapePointFactory : TGIS_Shape.ShapeDescriptor {
            /// <summary>
            ///   Class containing type information of GisClassFactory class.
            /// </summary>
            public static TGIS_ShapePoint.ShapePointFactory Instance53;

            /// <summary>
            ///   Initialize an instance of the TGIS_ShapePoint.ShapePointFactory
            ///   class.
            /// </summary>
            public ShapePointFactory() {
                // The descriptor records TGIS_ShapePoint as the type it creates and takes the base
                // shape descriptor as its parent.
                this.FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_ShapePoint).TypeHandle;
                this.FClassParent = LorlaRel.NDK.TGIS_Shape.ShapeDescriptor.Instance50;
            }

            /// <summary>
            ///   Static initialization for TGIS_ShapePoint.ShapePointFactory class.
            /// </summary>
            static ShapePointFactory( ) {
                // The single shared instance is created here, and TGIS_ShapePoint's static
                // constructor is then forced to run, which in turn runs GisLayerVector's.
                Instance53 = new LorlaRel.NDK.TGIS_ShapePoint.ShapePointFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_ShapePoint).TypeHandle);
            }

            /// <summary>
            ///   Create instance of TGIS_ShapePoint.
            /// </summary>
            /// <param name="_source">
            ///   source shape
            /// </param>
            /// <param name="_ptr">
            ///   pointer to a GIS data structure (null fo a default)
            /// </param>
            /// <param name="_mapped">
            ///   if true, will be used as mapped shape
            /// </param>
            /// <param name="_uid">
            ///   uid of the shape (if -1 will be auto assigned)
            /// </param>
            /// <param name="_layer">
            ///   layer owning the shape
            /// </param>
            /// <returns>
            ///   New instance of TGIS_Shape
            /// </returns>
            public override object CreateShape([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_Shape _source,  
                                       [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_Bytes _ptr,
                                       [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool _mapped,
                                       [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int _uid,
                                       [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TGIS_LayerVector _layer)
            {
                // The arguments go straight to the TGIS_ShapePoint constructor, so the defaults
                // and the point shape type are the same as for direct construction.
                object tmpResult_CreateShape = new LorlaRel.NDK.TGIS_ShapePoint(_source, _ptr, _mapped, _uid, _layer);
                return tmpResult_CreateShape;
            }
        }

    } //==== End of class
} //namespace
