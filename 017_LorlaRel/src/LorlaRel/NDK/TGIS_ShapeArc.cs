/*
 * Represents a multi-part line shape, held as vertex sequences that are read through the base
 * accessors (GetNumParts, GetPartSize, GetPoint) and built through AddPart and AddPoint. A factory
 * descriptor creates instances by type, and the measuring methods (Length, GetPointOnLine,
 * GetDistanceOnLine, GetSegment) walk segments while adding up the length travelled. Spatial tests
 * reuse those walks or hand the work to TGIS_Topology. Drawing resizes the viewer's shared DrawBuf
 * and PartsBuf, fills them through the base prepare methods, strokes them, and builds the
 * selection highlight in DrawSelection. Clipping runs ClipSegment into a shared clip record and
 * AddClippedPoints turns the result into parts, while the export methods write the parts as text
 * or byte layouts.
 */
namespace LorlaRel.NDK {

  using System;

  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerVector")]
  public partial class TGIS_ShapeArc
    : LorlaRel.NDK.TGIS_Shape  {
        /// <summary>
        /// Every argument goes straight to the base constructor. The shape type is assigned only
        /// after that constructor has run, so an arc built from a source shape of another type
        /// still reports gisShapeTypeArc.
        /// </summary>
        public TGIS_ShapeArc(
          LorlaRel.NDK.TGIS_Shape _source = null, 
          LorlaRel.NDK.TGIS_Bytes _ptr = null, 
          Boolean _mapped = false, 
          Int32 _uid = -1, 
          LorlaRel.NDK.TGIS_LayerVector _layer = null
        )
          : 
            base(_source, _ptr, _mapped, _uid, _layer)
        {
          FShapeType = LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeArc;
        }

        /// <summary>
        /// Descriptor for creating shapes by type. CreateShape builds a TGIS_ShapeArc from the
        /// arguments it is given, and FClassParent links this descriptor to the base shape
        /// descriptor Instance50.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ShapeArcFactory : TGIS_Shape.ShapeDescriptor
        {
          /// <summary>
          /// Shared descriptor instance, created when the factory class is first initialised.
          /// </summary>
          public static LorlaRel.NDK.TGIS_ShapeArc.ShapeArcFactory Instance51 = new LorlaRel.NDK.TGIS_ShapeArc.ShapeArcFactory();

          /// <summary>
          /// Records the runtime handle of TGIS_ShapeArc and the parent descriptor; these are the
          /// only two fields this constructor sets.
          /// </summary>
          public ShapeArcFactory() {
            FInstanceTypeHandle = typeof(TGIS_ShapeArc).TypeHandle;
            FClassParent = TGIS_Shape.ShapeDescriptor.Instance50;
          }

          /// <summary>
          /// The static constructor body runs after Instance51 has been initialised. It then forces
          /// the class constructor of TGIS_ShapeArc to run, so that class's static state is in
          /// place once the factory class has been touched.
          /// </summary>
          static ShapeArcFactory() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ShapeArc).TypeHandle);
          }

          /// <summary>
          /// Wraps the arc constructor so that a caller holding only the descriptor gets a new
          /// shape built from the same arguments; the result is typed as Object.
          /// </summary>
          public override System.Object CreateShape(
            LorlaRel.NDK.TGIS_Shape _source = null, 
            LorlaRel.NDK.TGIS_Bytes _ptr = null, 
            Boolean _mapped = false, 
            Int32 _uid = -1, 
            LorlaRel.NDK.TGIS_LayerVector _layer = null
          ) {
            System.Object RESULT = new LorlaRel.NDK.TGIS_ShapeArc(_source, _ptr, _mapped, _uid, _layer);
            return RESULT;
          }
        }

        /// <summary>
        /// Smart-size value for the line. When SmartSizeField names a field, that field's value is
        /// converted to text and parsed as an integer; otherwise the fixed SmartSize from the line
        /// parameters is used. Any exception while reading or parsing gives 0, so a field value of
        /// "12" yields 12 and "wide" yields 0.
        /// </summary>
        protected internal override Int32 getSmartSize()
        {
          Int32 RESULT = 0;
          LorlaRel.NDK.TGIS_ParamsLine tf = this.Params.Line;

          if (Elrevia.Delphi.Units.System.CompareStrings(tf.SmartSizeField, "") != 0) {
            try {
              RESULT = Elrevia.Vcl.Units.SysUtils.StrToInt(Convert.ToString(this.GetField(tf.SmartSizeField)));
            }
            catch {
              RESULT = 0;
            }
          }
          else {
            RESULT = tf.SmartSize;
          }
          return RESULT;
        }

        /// <summary>
        /// Returns a new arc holding the parts of this shape that fall within _extent. The arc is
        /// locked with gisLockInternal2 or gisLockInternal while points are added. A shape fully
        /// inside the extent is copied vertex by vertex. Otherwise each part is clipped segment by
        /// segment into the clip record, and the clipped points become output parts.
        /// </summary>
        protected internal override LorlaRel.NDK.TGIS_Shape getIntersectInternal(
          LorlaRel.NDK.TGIS_Extent _extent, 
          Boolean _lockInternal2
        )
        {
          SelectionRecords.SelectionRecord clip = new SelectionRecords.SelectionRecord();
          Int32 part = 0;
          Int32 pt = 0;
          Int32 size = 0;
          Int32 lastPart = 0;

          // The clip record carries the bounds, the output shape and the point buffer that
          // ClipSegment and AddClippedPoints share.
          clip.Bounds = _extent;
          clip.Shape = null;
          // Fast path: nothing needs clipping, so every part and vertex is copied unchanged, empty
          // parts included.
          if (this.IsInsideExtent(clip.Bounds, TGIS_InsideType.gisInsideTypeFull)) {
            clip.Shape = new LorlaRel.NDK.TGIS_ShapeArc(null, null, false, this.Uid, this.Layer);
            if (_lockInternal2) {
              clip.Shape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockInternal2);
            }
            else {
              clip.Shape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockInternal);
            }
            lastPart = this.GetNumParts() - 1;
            for (part = 0; part <= lastPart; part++) {
              clip.Shape.AddPart();
              size = this.GetPartSize(part);
              for (pt = 0; pt < size; pt++) {
                clip.Shape.AddPoint(this.GetPoint(part, pt));
              }
            }
            clip.Shape.Unlock();
          }
          else {
            clip.Shape = new LorlaRel.NDK.TGIS_ShapeArc(null, null, false, this.Uid, this.Layer);
            if (_lockInternal2) {
              clip.Shape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockInternal2);
            }
            else {
              clip.Shape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockInternal);
            }
            lastPart = this.GetNumParts() - 1;
            for (part = 0; part <= lastPart; part++) {
              size = this.GetPartSize(part);
              if (size > 0) {
                // Each ClipSegment call appends at most three points, and it runs size times per
                // part (once for the first vertex, then once per segment). That makes 3 * size + 2
                // entries enough; a 4-vertex part, for example, gets a 14-entry buffer.
                Array.Resize(ref clip.Points, (3 * size) + 2);
                // Total restarts for each part, so clipped points from different parts are never
                // joined.
                clip.Total = 0;
                // Target and Origin start on the same vertex. Clipping this zero-length segment
                // records that first vertex when it lies inside the bounds.
                clip.Target = this.GetPoint(part, 0);
                clip.Origin = this.GetPoint(part, 0);
                TGIS_ShapeArc.ClipSegment(ref clip);
                // Each step clips the segment from the previous vertex (Target, t = 0) to the next
                // one (Origin, t = 1). Target then moves forward, so consecutive calls share
                // endpoints.
                for (pt = 1; pt < size; pt++) {
                  clip.Origin = this.GetPoint(part, pt);
                  TGIS_ShapeArc.ClipSegment(ref clip);
                  clip.Target = clip.Origin;
                }
                // A part lying wholly outside leaves Total at 0 and adds nothing.
                if (clip.Total > 0) {
                  TGIS_ShapeArc.AddClippedPoints(ref clip);
                }
              }
            }
            // An empty result is released through FreeObject rather than unlocked and returned as
            // a shape with no parts.
            if (!clip.Shape.IsEmpty) {
              clip.Shape.Unlock();
            }
            else {
              System.Object obj = clip.Shape;
              LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
              clip.Shape = obj as TGIS_Shape;
            }
          }
          return clip.Shape;
        }

        /// <summary>
        /// The copy takes its geometry from this shape as source, with uid 0 and no layer.
        /// unmapGeometry is called on it before it is handed back.
        /// </summary>
        public override LorlaRel.NDK.TGIS_Shape CreateCopy()
        {
          LorlaRel.NDK.TGIS_Shape RESULT = new LorlaRel.NDK.TGIS_ShapeArc(this, null, false, 0, null);
          RESULT.unmapGeometry();
          return RESULT;
        }

        /// <summary>
        /// Appends a vertex to the last part. In 3D mode the call goes to AddPoint3D with the point
        /// lifted to 3D. Otherwise the geometry is unmapped, marked not fixed, and the layer is
        /// touched before the point is stored.
        /// </summary>
        public override void AddPoint(
          TGIS_Point _ptg
        )
        {
          Int32 lastPart = 0;
          TGIS_Point ptg = new TGIS_Point();

          if (this.FIs3D) {
            this.AddPoint3D(LorlaRel.NDK.Units.GisDefs.GisPoint3DFrom2D(_ptg));
          }
          else {
            this.unmapGeometry();
            this.FIsFixed = false;
            this.touchLayer();
            // Below lock level 2, and only when a layer exists, the point is passed through
            // Layer.Unproject before it is stored. At higher lock levels, or without a layer, it
            // is stored as given.
            if ((Byte)(this.FLockLevel) < 2
              && this.Layer != null) {
              ptg = this.Layer.Unproject(_ptg);
            }
            else {
              ptg = _ptg;
            }
            // Points always go to the last part, so AddPart must be called before the first point
            // of a new part.
            lastPart = this.GetNumParts() - 1;
            // A part with no vertices receives the first point twice, so even a one-point part
            // holds two vertices; adding A to an empty part leaves [A, A].
            if (this.GetPartSize(lastPart) == 0) {
              this.setPoint(lastPart, -1, ptg);
              this.setPoint(lastPart, -1, ptg);
            }
            else {
              // When the part still holds only that doubled start vertex, FParts.Dec(36) runs
              // before the new point is appended. Adding B to [A, A] takes this branch.
              if (this.GetPartSize(lastPart) == 2
                && LorlaRel.NDK.Units.GisDefs.GisIsSamePoint(this.GetPoint(lastPart, 0), this.GetPoint(lastPart, 1))) {
                this.FParts.Dec(36);
              }
              this.setPoint(lastPart, -1, ptg);
            }
          }
        }

        /// <summary>
        /// Converts to 2D and forwards to AddPoint when the shape is not 3D. AddPoint sends 3D
        /// shapes here and this method sends 2D shapes there, so for either flag value the pair
        /// ends in a single branch without calling back.
        /// </summary>
        public override void AddPoint3D(
          TGIS_Point3D _ptg
        )
        {
          if (!this.FIs3D) {
            this.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint2DFrom3D(_ptg));
          }
        }

        /// <summary>
        /// Paints the shape on the viewer canvas one part at a time: an optional outline pass, then
        /// a plain pen line or a symbol line, then the selection highlight. The copy returned by
        /// getTruncatedShape(1) is what gets drawn, and it is freed in the finally block.
        /// </summary>
        public override void Draw()
        {
          SingleValue.ValueRecord parts = new SingleValue.ValueRecord();

          TGIS_ParamsLine prm = null;
          TGIS_Shape shp = null;
          TGIS_Viewer vwr = null;
          TGIS_Extent ext = new TGIS_Extent();
          TGIS_Extent common = new TGIS_Extent();
          Double orgX = 0;
          Double orgY = 0;
          Double zoom = 0;
          Double shiftX = 0;
          Double shiftY = 0;
          Double extW = 0;
          Double extH = 0;
          Double extMax = 0;
          Double limit = 0;
          Double size = 0;
          Int32 offX = 0;
          Int32 offY = 0;
          Int32 cellW = 0;
          Int32 cellH = 0;
          Int32 brushX = 0;
          Int32 brushY = 0;
          Int32 part = 0;
          Int32 lastPart = 0;
          Int32 count = 0;
          Int32 bkMode = 0;
          Int32 fillMode = 0;
          Int32 selWidth = 0;
          Int32 minSize = 0;
          Elrevia.Vcl.TPoint[] drawBuf = null;
          Int32[] partsBuf = null;

          // Hidden, deleted or empty shapes draw nothing, and neither does a shape whose truncated
          // copy is null.
          if (this.IsHidden
            || this.IsDeleted
            || this.IsEmpty) {
            return;
          }
          shp = this.getTruncatedShape(1);
          if (shp == null) {
            return;
          }
          try {
            prm = this.Params.Line;
            vwr = this.Viewer;
            drawBuf = vwr.DrawBuf;
            // Array.Resize may allocate a new array, so the resized DrawBuf and PartsBuf are
            // written back to the viewer before anything fills them.
            Array.Resize(ref drawBuf, shp.GetNumPoints());
            vwr.DrawBuf = drawBuf;
            partsBuf = vwr.PartsBuf;
            Array.Resize(ref partsBuf, shp.GetNumParts());
            vwr.PartsBuf = partsBuf;
            zoom = vwr.Zoom;
            // A zero or negative zoom makes Abort be called, since every pixel coordinate below is
            // scaled by zoom.
            if (zoom <= 0) {
              Elrevia.Vcl.Units.SysUtils.Abort();
            }
            // A world point maps to pixels as x' = (x + shiftX) * zoom + offX and y' = (-y +
            // shiftY) * zoom + offY, so Y grows downward. The offsets add the print shift to the
            // viewport offset.
            offX = vwr.ViewportOffset.X + vwr.PrintShiftPt.X;
            offY = vwr.ViewportOffset.Y + vwr.PrintShiftPt.Y;
            shiftX = -vwr.Extent.XMin - vwr.Viewport.X;
            shiftY = vwr.Extent.YMax - vwr.Viewport.Y;
            lastPart = shp.GetNumParts() - 1;
            for (part = 0; part <= lastPart; part++) {
              count = 0;
              // When prepareDrawBufPart returns true, count is the number of DrawBuf entries used
              // by this part's polylines.
              if (shp.prepareDrawBufPart(0, part, ref count)) {
                if (prm.OutlineWidth != 0) {
                  // Sets the brush origin for a patterned outline: the bounding box's top-left
                  // corner in pixels, reduced modulo the cell size so the pattern tiles are
                  // anchored to the shape. Pattern values from 2 up use an 8x8 cell; with a
                  // bitmap, the cell is the bitmap's size. For example, orgX = 21.4 with cell 8
                  // gives 21.4 - 2 * 8 = 5.4, rounded to 5. A negative origin is moved down by one
                  // more cell.
                  if ((Byte)prm.OutlinePattern >= 2) {
                    ext = this.BoundingBox;
                    orgX = (ext.XMin + shiftX) * zoom + offX;
                    orgY = (-ext.YMax + shiftY) * zoom + offY;
                    cellW = 8;
                    cellH = 8;
                    brushX = (Int32)(Int64)Math.Round(orgX - Elrevia.Delphi.Units.System.Int(orgX / cellW) * cellW);
                    brushY = (Int32)(Int64)Math.Round(orgY - Elrevia.Delphi.Units.System.Int(orgY / cellH) * cellH);
                    if (orgX < 0) {
                      brushX = brushX - cellW;
                    }
                    if (orgY < 0) {
                      brushY = brushY - cellH;
                    }
                    this.Viewer.Canvas.SetBrushOrgEx(brushX, brushY);
                  }
                  else if (prm.OutlineBitmap != null) {
                    ext = this.BoundingBox;
                    orgX = (ext.XMin + shiftX) * zoom + offX;
                    orgY = (-ext.YMax + shiftY) * zoom + offY;
                    cellW = prm.OutlineBitmap.Width;
                    cellH = prm.OutlineBitmap.Height;
                    brushX = (Int32)(Int64)Math.Round(orgX - Elrevia.Delphi.Units.System.Int(orgX / cellW) * cellW);
                    brushY = (Int32)Elrevia.Delphi.Units.System.RoundValue(orgY - Elrevia.Delphi.Units.System.Int(orgY / cellH) * cellH);
                    if (orgX < 0) {
                      brushX = brushX - cellW;
                    }
                    if (orgY < 0) {
                      brushY = brushY - cellH;
                    }
                    this.Viewer.Canvas.SetBrushOrgEx(brushX, brushY);
                  }
                  // The outline is stroked only when there is no symbol, or during incremental
                  // paint. Its width is the line width plus twice the outline width, so it shows
                  // on both sides of the line or symbol drawn over it.
                  if (prm.Symbol == null
                    || this.Viewer.InIncrementalPaint) {
                    this.Viewer.Canvas.SetOutlinePen(prm.OutlineColor, prm.OutlineStyle, prm.OutlineBitmap, prm.OutlinePattern, this.Viewer.TwipsToPixels(prm.Width) + (2 * this.Viewer.TwipsToPixels(prm.OutlineWidth)), false);
                    this.Viewer.Canvas.PolylineEx(vwr.DrawBuf, 0, count);
                  }
                }
                // Without a symbol, the part is stroked with the line pen. The background mode is
                // set to 1 for the polyline and the previous mode is restored right after.
                if (prm.Symbol == null) {
                  if ((Byte)prm.Pattern >= 2) {
                    ext = this.BoundingBox;
                    orgX = (ext.XMin + shiftX) * zoom + offX;
                    orgY = (-ext.YMax + shiftY) * zoom + offY;
                    cellW = 8;
                    cellH = 8;
                    brushX = (Int32)(Int64)Math.Round(orgX - Elrevia.Delphi.Units.System.Int(orgX / cellW) * cellW);
                    brushY = (Int32)(Int64)Math.Round(orgY - Elrevia.Delphi.Units.System.Int(orgY / cellH) * cellH);
                    if (orgX < 0) {
                      brushX = brushX - cellW;
                    }
                    if (orgY < 0) {
                      brushY = brushY - cellH;
                    }
                    this.Viewer.Canvas.SetBrushOrgEx(brushX, brushY);
                  }
                  else if (prm.Bitmap != null) {
                    ext = this.BoundingBox;
                    orgX = (ext.XMin + shiftX) * zoom + offX;
                    orgY = (-ext.YMax + shiftY) * zoom + offY;
                    cellW = prm.Bitmap.Width;
                    cellH = prm.Bitmap.Height;
                    brushX = (Int32)(Int64)Math.Round(orgX - Elrevia.Delphi.Units.System.Int(orgX / cellW) * cellW);
                    brushY = (Int32)Elrevia.Delphi.Units.System.RoundValue(orgY - Elrevia.Delphi.Units.System.Int(orgY / cellH) * cellH);
                    if (orgX < 0) {
                      brushX = brushX - cellW;
                    }
                    if (orgY < 0) {
                      brushY = brushY - cellH;
                    }
                    this.Viewer.Canvas.SetBrushOrgEx(brushX, brushY);
                  }
                  this.Viewer.Canvas.SetLinePen(prm.Color, prm.Style, prm.Bitmap, prm.Pattern, this.Viewer.TwipsToPixels(prm.Width), prm.OutlineWidth, false);
                  bkMode = this.Viewer.Canvas.SetBkMode(1);
                  this.Viewer.Canvas.PolylineEx(vwr.DrawBuf, 0, count);
                  this.Viewer.Canvas.SetBkMode(bkMode);
                }
                else {
                  // With a symbol, Prepare receives the viewer, width, colours, rotation and gap,
                  // DrawLine draws count points, and Unprepare follows. The three calls bracket
                  // every part.
                  prm.Symbol.Prepare((System.Object)this.Viewer, prm.Width, prm.Color, prm.OutlineColor, prm.SymbolRotate, prm.SymbolGap, TGIS_LabelPositions.gisLabelPositionMiddle);
                  LorlaRel.NDK.Units.GisSymbol.DrawLine(this.Viewer, prm.Symbol, count);
                  prm.Symbol.Unprepare();
                }
              }
            }
            // Selection pass: the truncated copy is freed and fetched again, and its buffers are
            // refilled through prepareDrawBuf with a minimum size before DrawSelection builds the
            // highlight.
            if (this.IsSelected) {
              this.freeTruncatedShape(shp);
              shp = this.getTruncatedShape(1);
              selWidth = this.Viewer.TwipsToPixels(vwr.SelectionWidth);
              // The minimum size is a quarter of the selection width in pixels, capped at a tenth
              // of the on-screen size of the shape's visible extent, and never below 2. For
              // example, selWidth 10 gives 10 / 4 = 2 by integer division; a common extent of 100
              // x 40 at zoom 0.5 gives a limit of 5, so minSize = 2. Outline-only selection passes
              // 0.
              if (!vwr.SelectionOutlineOnly) {
                common = LorlaRel.NDK.Units.GisDefs.GisCommonExtent(vwr.VisibleExtent, shp.Extent);
                extW = common.XMax - common.XMin;
                extH = common.YMax - common.YMin;
                extMax = Math.Max(extW, extH);
                limit = extMax * vwr.Zoom / 10d;
                size = Math.Min((Double)(selWidth / 4), limit);
                minSize = (Int32)Elrevia.Delphi.Units.System.RoundValue(Math.Max(2d, size));
              }
              else {
                minSize = 0;
              }
              // prepareDrawBuf sets parts.Value, which DrawSelection uses as the number of
              // PartsBuf entries to highlight.
              shp.prepareDrawBuf(minSize, ref parts.Value);
              // The fill mode is set to 2 around the selection drawing. It is restored only after
              // the brush and pen have been reset.
              fillMode = this.Viewer.Canvas.SetPolyFillMode(2);
              TGIS_ShapeArc.DrawSelection(ref parts, this, vwr.TwipsToPixels(prm.Width) + selWidth);
              vwr.Canvas.ResetBrushAndPen();
              this.Viewer.Canvas.SetPolyFillMode(fillMode);
            }
          }
          finally {
            // Frees whichever truncated copy is current, which is the second one when the
            // selection pass ran.
            this.freeTruncatedShape(shp);
          }
        }

        /// <summary>
        /// Draws the label along the line only during a full paint, with Follow alignment, and when
        /// the layer has no FOnLabelPos handler. Any other case falls back to the base label
        /// drawing.
        /// </summary>
        public override void DrawLabel()
        {
          Int32 part = 0;
          Int32 lastPart = 0;
          TGIS_Shape shp = null;

          if (this.IsHidden
            || this.IsDeleted
            || this.IsEmpty) {
            return;
          }
          if (!this.Viewer.FullPaint
            || this.Params.Labels.Alignment != TGIS_LabelAlignment.gisLabelAlignmentFollow
            || this.Layer.FOnLabelPos != null) {
            base.DrawLabel();
            return;
          }
          // getTruncatedShape(2) supplies the geometry the label is laid along; a null result
          // draws nothing.
          shp = this.getTruncatedShape(2);
          if (shp != null) {
            TGIS_Viewer vwr = null;
            String label = null;

            label = this.getLabel();
            vwr = this.Viewer;
            lastPart = shp.GetNumParts() - 1;
            for (part = 0; part <= lastPart; part++) {
              // Without duplicates, the label text is registered once it has been drawn, and the
              // loop stops at the first part whose text is already registered, so at most one part
              // gets the label. With duplicates allowed, every part is tried.
              if (!this.Params.Labels.Duplicates) {
                if (!vwr.LabelsReg.IsDuplicated(label)) {
                  if (LorlaRel.NDK.Units.GisArcLabel.GisDrawArcLabel(this, shp, part, label)) {
                    vwr.LabelsReg.AddDuplicated(label);
                  }
                }
                else {
                  break;
                }
              }
              else {
                LorlaRel.NDK.Units.GisArcLabel.GisDrawArcLabel(this, shp, part, label);
              }
            }
            this.freeTruncatedShape(shp);
          }
        }

        /// <summary>
        /// Editing handles are drawn through drawEditingPointsWithLines, which is skipped for
        /// hidden, deleted or empty shapes.
        /// </summary>
        public override void DrawEditingPoints()
        {
          if (this.IsHidden
            || this.IsDeleted
            || this.IsEmpty) {
            return;
          }
          this.drawEditingPointsWithLines();
        }

        /// <summary>
        /// Smallest distance from _ptg to the segments of one part, with the closest point returned
        /// in _proj. A one-vertex part measures to that vertex. A part with no vertices leaves the
        /// result at 1.7E+308 and _proj equal to _ptg. On a tie the earlier segment is kept,
        /// because only a strictly smaller distance replaces the best.
        /// </summary>
        public override Double Distance2Part(
          LorlaRel.NDK.TGIS_Point _ptg, 
          Double _prec, 
          Int32 _part, 
          ref LorlaRel.NDK.TGIS_Point _proj
        )
        {
          Double RESULT = 1.7E+308;
          Double dist = 0;
          Int32 pt = 0;
          Int32 next = 0;
          Int32 size = 0;

          _proj = _ptg;
          size = this.GetPartSize(_part);
          if (size == 1) {
            RESULT = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(this.GetPoint(_part, 0), _ptg);
            _proj = this.GetPoint(_part, 0);
          }
          else {
            for (pt = 0; pt <= size - 2; pt++) {
              next = pt + 1;
              TGIS_Point ptgA = this.GetPoint(_part, pt);
              TGIS_Point ptgB = this.GetPoint(_part, next);
              dist = LorlaRel.NDK.Units.GisDefs.GisLine2Point(ptgA, ptgB, _ptg);
              if (dist < RESULT) {
                RESULT = dist;
                _proj = LorlaRel.NDK.Units.GisDefs.GisPointOnLine(ptgA, ptgB, _ptg);
              }
            }
          }
          return RESULT;
        }

        /// <summary>
        /// Returns the point halfway along the total length of all parts, not an area centroid. For
        /// example, the line (0,0)-(10,0)-(10,10) has length 20, so the result is (10,0).
        /// </summary>
        public override TGIS_Point Centroid()
        {
          TGIS_Point RESULT = GetPointOnLine(Length() / 2d, 0d, -1);
          return RESULT;
        }

        /// <summary>
        /// A line encloses no area, so the result is always 0.
        /// </summary>
        public override Double Area()
        {
          Double RESULT = 0;
          return RESULT;
        }

        /// <summary>
        /// Sum of the segment lengths over all parts. For example, (0,0)-(3,4)-(3,10) gives 5 + 6 =
        /// 11.
        /// </summary>
        public override Double Length()
        {
          Int32 part = 0;
          Int32 pt = 0;
          Int32 size = 0;
          Int32 lastPart = 0;
          Double RESULT = 0;
          TGIS_Point ptgCur = new TGIS_Point();
          TGIS_Point ptgPrev = new TGIS_Point();

          lastPart = this.GetNumParts() - 1;
          for (part = 0; part <= lastPart; part++) {
            size = this.GetPartSize(part);
            ptgCur = this.GetPoint(part, 0);
            for (pt = 1; pt < size; pt++) {
              ptgPrev = ptgCur;
              ptgCur = this.GetPoint(part, pt);
              RESULT = RESULT + LorlaRel.NDK.Units.GisDefs.GisPoint2Point(ptgPrev, ptgCur);
            }
          }
          return RESULT;
        }

        /// <summary>
        /// Length of a single part, summed the same way as Length. An index below 0, or at or past
        /// GetNumParts, returns 0.
        /// </summary>
        public override Double PartLength(
          Int32 _part
        )
        {
          Int32 pt = 0;
          Int32 size = 0;
          Double RESULT = 0;
          TGIS_Point ptgCur = new TGIS_Point();
          TGIS_Point ptgPrev = new TGIS_Point();

          if (((_part) >= (this.GetNumParts()))
            || ((_part) < (0))) {
            return RESULT;
          }
          size = this.GetPartSize(_part);
          ptgCur = this.GetPoint(_part, 0);
          for (pt = 1; pt < size; pt++) {
            ptgPrev = ptgCur;
            ptgCur = this.GetPoint(_part, pt);
            RESULT = RESULT + LorlaRel.NDK.Units.GisDefs.GisPoint2Point(ptgPrev, ptgCur);
          }
          return RESULT;
        }

        /// <summary>
        /// Tests the line against a circle. The extent is first compared with the square around the
        /// circle, which rejects shapes whose extent lies clear of it. Full requires every vertex
        /// to be within _range; because the disc is convex, whole segments then lie inside as well.
        /// Centroid tests the halfway point along the line. Partial accepts any vertex within
        /// range, then falls back to segment-to-centre distances, which catch a segment that
        /// crosses the circle with both ends outside. Other inside types return false.
        /// </summary>
        public override Boolean IsInsideCircle(
          LorlaRel.NDK.TGIS_Point _center, 
          Double _range, 
          LorlaRel.NDK.TGIS_InsideType _itype
        )
        {
          Int32 part = 0;
          Int32 pt = 0;
          Int32 size = 0;
          Int32 lastPart = 0;
          Boolean RESULT = false;
          TGIS_Point ptg = new TGIS_Point();
          TGIS_Point ptgA = new TGIS_Point();
          TGIS_Point ptgB = new TGIS_Point();

          if (this.IsEmpty) {
            return false;
          }
          if (this.Extent.XMin > _center.X + _range) {
            return false;
          }
          if (this.Extent.XMax < _center.X - _range) {
            return false;
          }
          if (this.Extent.YMin > _center.Y + _range) {
            return false;
          }
          if (this.Extent.YMax < _center.Y - _range) {
            return false;
          }
          RESULT = true;
          switch (_itype) {
            case LorlaRel.NDK.TGIS_InsideType.gisInsideTypeFull:
              {
                lastPart = GetNumParts() - 1;
                for (part = 0; part <= lastPart; part++) {
                  size = GetPartSize(part);
                  for (pt = 0; pt < size; pt++) {
                    ptg = this.GetPoint(part, pt);
                    if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(_center, ptg) > _range) {
                      RESULT = false;
                      break;
                    }
                  }
                  if (!RESULT) {
                    break;
                  }
                }
                break;
              }
            case LorlaRel.NDK.TGIS_InsideType.gisInsideTypeCentroid:
              {
                if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(_center, this.Centroid()) > _range) {
                  RESULT = false;
                }
                break;
              }
            case LorlaRel.NDK.TGIS_InsideType.gisInsideTypePartial:
              {
                RESULT = false;
                lastPart = GetNumParts() - 1;
                for (part = 0; part <= lastPart; part++) {
                  size = GetPartSize(part);
                  for (pt = 0; pt < size; pt++) {
                    ptg = this.GetPoint(part, pt);
                    if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(_center, ptg) <= _range) {
                      RESULT = true;
                      break;
                    }
                  }
                  if (RESULT) {
                    break;
                  }
                }
                if (!RESULT) {
                  lastPart = GetNumParts() - 1;
                  for (part = 0; part <= lastPart; part++) {
                    size = GetPartSize(part);
                    ptgA = this.GetPoint(part, 0);
                    for (pt = 1; pt < size; pt++) {
                      ptgB = this.GetPoint(part, pt);
                      if (LorlaRel.NDK.Units.GisDefs.GisLine2Point(ptgA, ptgB, _center) <= _range) {
                        RESULT = true;
                        break;
                      }
                      ptgA = ptgB;
                    }
                    if (RESULT) {
                      break;
                    }
                  }
                }
                break;
              }
            default:
              {
                RESULT = false;
                break;
              }
          }
          return RESULT;
        }

        /// <summary>
        /// Hands the relation to a TGIS_Topology instance, which is freed in the finally block.
        /// Full and Partial compare this arc with the polygon, each using its own relation pattern
        /// string. Centroid wraps the halfway point in a temporary TGIS_ShapePoint on the polygon's
        /// layer, tests it with the same pattern as Full, and then frees it. A null or empty input,
        /// or an unhandled inside type, gives false.
        /// </summary>
        public override Boolean IsInsidePolygon(
          LorlaRel.NDK.TGIS_ShapePolygon _shape, 
          LorlaRel.NDK.TGIS_InsideType _itype
        )
        {
          Boolean RESULT = false;
          LorlaRel.NDK.TGIS_Topology topology = null;

          if (_shape == null
            || this.IsEmpty
            || _shape.IsEmpty) {
            return false;
          }
          topology = new LorlaRel.NDK.TGIS_Topology();
          try {
            switch (_itype) {
              case LorlaRel.NDK.TGIS_InsideType.gisInsideTypeFull:
                {
                  RESULT = topology.Relate(this, _shape, TextHelpers.DecodeBase64Unicode("KgAqAEYA"));
                  break;
                }
              case LorlaRel.NDK.TGIS_InsideType.gisInsideTypePartial:
                {
                  RESULT = topology.Relate(this, _shape, TextHelpers.DecodeBase64Unicode("VAA="));
                  break;
                }
              case LorlaRel.NDK.TGIS_InsideType.gisInsideTypeCentroid:
                {
                  TGIS_ShapePoint ptShape = new TGIS_ShapePoint(null, null, false, 0, _shape.Layer);
                  ptShape.AddPart();
                  ptShape.AddPoint(this.Centroid());
                  RESULT = topology.Relate(ptShape, _shape, TextHelpers.DecodeBase64Unicode("KgAqAEYA"));
                  System.Object objPt = ptShape;
                  LorlaRel.NDK.Units.GisDefs.FreeObject(ref objPt);
                  ptShape = objPt as TGIS_ShapePoint;
                  break;
                }
              default:
                {
                  RESULT = false;
                  break;
                }
            }
          }
          finally {
            System.Object objTopo = topology;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref objTopo);
            topology = objTopo as TGIS_Topology;
          }
          return RESULT;
        }

        /// <summary>
        /// Returns true when this line shares at least one point with _shape; only part 0 of the
        /// other shape is examined. Polygons go to the Partial polygon test, and shape types not
        /// listed return false.
        /// </summary>
        public override Boolean IsCommonPoint(
          LorlaRel.NDK.TGIS_Shape _shape
        )
        {
          Int32 part = 0;
          Int32 pt = 0;
          Int32 other = 0;
          Int32 size = 0;
          Int32 otherSize = 0;
          Int32 lastPart = 0;
          Double along = 0;
          Double cross = 0;
          Double lenSq = 0;
          Boolean RESULT = false;
          TGIS_Point ptgA = new TGIS_Point();
          TGIS_Point ptgB = new TGIS_Point();
          TGIS_Point ptgOther = new TGIS_Point();
          TGIS_Line line = new TGIS_Line();
          TGIS_Line otherLine = new TGIS_Line();

          if (_shape == null
            || this.IsEmpty
            || _shape.IsEmpty) {
            return false;
          }
          RESULT = false;
          switch (_shape.ShapeType) {
            case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePoint:
            case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeMultiPoint:
              {
                otherSize = _shape.GetPartSize(0);
                lastPart = GetNumParts() - 1;
                for (part = 0; part <= lastPart && !RESULT; part++) {
                  size = GetPartSize(part);
                  for (pt = 0; pt <= size - 2 && !RESULT; pt++) {
                    ptgA = this.GetPoint(part, pt);
                    ptgB = this.GetPoint(part, pt + 1);
                    for (other = 0; other <= otherSize - 1; other++) {
                      ptgOther = _shape.GetPoint(0, other);
                      // along is the projection of the other point onto segment AB as a fraction
                      // of AB (0 at A, 1 at B). cross is the normalised cross product, which is
                      // zero only for a point on the line through A and B. For example, A=(0,0),
                      // B=(4,0) and O=(2,0) give along = 8/16 = 0.5 and cross = 0, a hit; O=(2,1)
                      // gives cross = -4/16, a miss.
                      along = (ptgA.Y - ptgOther.Y) * (ptgA.Y - ptgB.Y) - (ptgA.X - ptgOther.X) * (ptgB.X - ptgA.X);
                      cross = (ptgA.Y - ptgOther.Y) * (ptgB.X - ptgA.X) - (ptgA.X - ptgOther.X) * (ptgB.Y - ptgA.Y);
                      lenSq = (ptgB.X - ptgA.X) * (ptgB.X - ptgA.X) + (ptgB.Y - ptgA.Y) * (ptgB.Y - ptgA.Y);
                      along = along / lenSq;
                      cross = cross / lenSq;
                      // cross is compared with exactly 0, with no tolerance. The break leaves only
                      // the loop over the other points; the !RESULT conditions end the two outer
                      // loops.
                      if ((along >= 0) && (along <= 1) && (cross == 0)) {
                        RESULT = true;
                        break;
                      }
                    }
                  }
                }
                break;
              }
            case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeArc:
              {
                otherSize = _shape.GetPartSize(0);
                lastPart = GetNumParts() - 1;
                // Each segment of this line is tested against each segment of the other arc's
                // first part by GisIsLinesCommonPoint, stopping at the first hit.
                for (part = 0; part <= lastPart && !RESULT; part++) {
                  size = GetPartSize(part);
                  for (pt = 0; pt <= size - 2 && !RESULT; pt++) {
                    line.Start = GetPoint(part, pt);
                    line.End = GetPoint(part, pt + 1);
                    for (other = 0; other <= otherSize - 2; other++) {
                      otherLine.Start = _shape.GetPoint(0, other);
                      otherLine.End = _shape.GetPoint(0, other + 1);
                      if (LorlaRel.NDK.Units.GisLayerVector.GisIsLinesCommonPoint(line, otherLine)) {
                        RESULT = true;
                        break;
                      }
                    }
                  }
                }
                break;
              }
            case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon:
              {
                // If the cast yields null, IsInsidePolygon returns false for it.
                if (IsInsidePolygon(_shape as TGIS_ShapePolygon, LorlaRel.NDK.TGIS_InsideType.gisInsideTypePartial)) {
                  RESULT = true;
                }
                break;
              }
            default:
              {
                RESULT = false;
                break;
              }
          }
          return RESULT;
        }

        /// <summary>
        /// Locates _ptg relative to the line and returns its distance measured along the line to
        /// the nearest point. It walks part _part, or all parts when _part is negative. Lengths
        /// accumulate across parts, so the along value for a later part includes the lengths of
        /// earlier ones. _distance receives the closest distance and _side the sign test from
        /// SegmentDistance. _location is -1 before the start, 0 on the line, 1 past the end, or 2
        /// when no segment was found.
        /// </summary>
        public Double GetDistanceOnLine(
          LorlaRel.NDK.TGIS_Point _ptg, 
          ref Int32 _side, 
          ref Int32 _location, 
          ref Double _distance, 
          Int32 _part = -1
        )
        {
          Int32 segLocation = 0;
          Int32 segSide = 0;
          Double segAlong = 0;
          Int32 part = 0;
          Int32 pt = 0;
          Int32 next = 0;
          Int32 size = 0;
          Int32 firstPart = 0;
          Int32 lastPart = 0;
          Double passed = 0;
          Double dist = 0;
          Double bestDist = 0;
          Double bestAlong = 0;
          Int32 bestLocation = 0;
          Int32 bestSide = 0;
          Int32 position = 0;
          TGIS_Point ptgA = new TGIS_Point();
          TGIS_Point ptgB = new TGIS_Point();

          if (_part >= 0) {
            firstPart = _part;
            lastPart = _part;
          }
          else {
            firstPart = 0;
            lastPart = Math.Max((GetNumParts() - 1), -1);
          }
          passed = 0;
          // The best-so-far values start at 1.7E+308, with location, side and position set to 2;
          // these are the values returned when no segment exists.
          bestDist = 1.7E+308;
          bestLocation = 2;
          bestSide = 2;
          bestAlong = 0;
          position = 2;
          for (part = firstPart; part <= lastPart; part++) {
            size = GetPartSize(part);
            for (pt = 0; pt <= size - 2; pt++) {
              next = pt + 1;
              ptgA = GetPoint(part, pt);
              ptgB = GetPoint(part, next);
              dist = TGIS_ShapeArc.SegmentDistance(ptgA, ptgB, _ptg, ref segSide, ref segLocation, ref segAlong);
              if (dist < bestDist) {
                bestDist = dist;
                bestLocation = segLocation;
                bestSide = segSide;
                bestAlong = passed + segAlong;
                // position is -1 when the best match is on the first segment of its part and not
                // past that segment's end, 1 when it is on the last segment and not before its
                // start, and 0 otherwise. So only the ends of a part can report -1 or 1 as
                // _location. A single-segment part tests the first condition first.
                if (pt == 0 && segLocation != 1) {
                  position = -1;
                }
                else if (pt == size - 2 && segLocation != -1) {
                  position = 1;
                }
                else {
                  position = 0;
                }
              }
              passed = passed + LorlaRel.NDK.Units.GisDefs.GisPoint2Point(ptgA, ptgB);
            }
          }
          _side = bestSide;
          _distance = bestDist;
          // Example: for the line (0,0)-(10,0)-(10,10) and the point (12,5), the first segment
          // projects past its end (distance about 5.39, along 10). The second projects inside at
          // distance 2 with along 5. The result is 10 + 5 = 15, with _distance 2 and, since the
          // match is on the last segment at location 0, _location 0.
          switch (position) {
            case -1:
              {
                _location = bestLocation;
                break;
              }
            case 0:
              {
                _location = 0;
                break;
              }
            case 1:
              {
                _location = bestLocation;
                break;
              }
            default:
              {
                _location = 2;
                break;
              }
          }
          return bestAlong;
        }

        /// <summary>
        /// Returns the point at _distance along the line, measured from the start of part _part or
        /// of the first part, optionally moved sideways by _offset. The walk stops at the first
        /// segment whose end reaches the distance and interpolates on it. A negative distance
        /// extrapolates backwards from the first segment's start, and a distance past the end
        /// extrapolates beyond the last vertex.
        /// </summary>
        public virtual TGIS_Point GetPointOnLine(
          Double _distance, 
          Double _offset, 
          Int32 _part = -1
        )
        {
          Int32 firstPart = 0;
          Int32 lastPart = 0;
          Int32 part = 0;
          Int32 pt = 0;
          Int32 size = 0;
          Double segLen = 0;
          Double passed = 0;
          Boolean found = false;
          TGIS_Point ptgA = new TGIS_Point();
          TGIS_Point ptgB = new TGIS_Point();
          TGIS_Point RESULT = new TGIS_Point();

          if (_part >= 0) {
            firstPart = _part;
            lastPart = Math.Min(_part, GetNumParts() - 1);
          }
          else {
            firstPart = 0;
            lastPart = Math.Max((GetNumParts() - 1), -1);
          }
          found = false;
          for (part = firstPart; part <= lastPart; part++) {
            size = GetPartSize(part);
            for (pt = 0; pt <= size - 2; pt++) {
              ptgA = GetPoint(part, pt);
              ptgB = GetPoint(part, pt + 1);
              segLen = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(ptgB, ptgA);
              // For example, on (0,0)-(10,0)-(10,10) with distance 15, the first segment ends at
              // 10 < 15, so passed becomes 10. The second ends at 20 >= 15, giving (10,0) + (0,1)
              // * 5 = (10,5).
              if ((segLen + passed) >= _distance) {
                found = true;
                break;
              }
              passed = passed + segLen;
            }
            if (passed > _distance) {
              found = true;
            }
            if (found) {
              break;
            }
          }
          // A zero segLen, including the case of no segments at all, returns ptgA as last assigned
          // instead of dividing by zero.
          if (segLen == 0) {
            RESULT.X = ptgA.X;
            RESULT.Y = ptgA.Y;
          }
          else {
            // A positive distance that was never reached means the line is shorter than the
            // distance. passed then holds the full length, and the point is extended from the last
            // vertex in the last segment's direction.
            if ((_distance > 0) && !found) {
              RESULT.X = ptgB.X + (ptgB.X - ptgA.X) / segLen * (_distance - passed);
              RESULT.Y = ptgB.Y + (ptgB.Y - ptgA.Y) / segLen * (_distance - passed);
            }
            else {
              if (_distance < 0) {
                RESULT.X = ptgA.X + (ptgB.X - ptgA.X) / segLen * (_distance - passed);
                RESULT.Y = ptgA.Y + (ptgB.Y - ptgA.Y) / segLen * (_distance - passed);
              }
              else {
                RESULT.X = ptgA.X + (ptgB.X - ptgA.X) / segLen * (_distance - passed);
                RESULT.Y = ptgA.Y + (ptgB.Y - ptgA.Y) / segLen * (_distance - passed);
              }
            }
          }
          // The offset is applied perpendicular to the segment the point was found on or extended
          // from.
          if (_offset != 0) {
            RESULT = TGIS_ShapeArc.OffsetPoint(ptgA, ptgB, RESULT, _offset);
          }
          return RESULT;
        }

        /// <summary>
        /// Copies the stretch of line between distances _from and _to into a new arc, either within
        /// part _part or across all parts with lengths accumulated over them. Returns null when _to
        /// &lt; _from or nothing was copied. Returns the new empty arc when _part is at or past the
        /// part count.
        /// </summary>
        public virtual LorlaRel.NDK.TGIS_ShapeArc GetSegment(
          Double _from = 0d, 
          Double _to = 1.7E+308, 
          Int32 _part = -1
        )
        {
          Int32 state = 0;
          Int32 size = 0;
          // seg describes the current segment: MinPoint is its start, MaxPoint its end, Resolution
          // its length, and Rotation the length walked before it.
          ExtentRecords.ExtentRecord seg = new ExtentRecords.ExtentRecord();

          Int32 firstPart = 0;
          Int32 lastPart = 0;
          Int32 part = 0;
          Int32 pt = 0;
          Boolean newPart = false;
          TGIS_Point ptg = new TGIS_Point();
          LorlaRel.NDK.TGIS_ShapeArc RESULT = null;

          if (_to < _from) {
            return null;
          }
          RESULT = new LorlaRel.NDK.TGIS_ShapeArc(null, null, false, -1, null);
          seg.Rotation = 0;
          seg.Resolution = 0;
          if (((_part) >= (this.GetNumParts()))) {
            return RESULT;
          }
          if (_part >= 0) {
            firstPart = _part;
            lastPart = _part;
          }
          else {
            firstPart = 0;
            lastPart = Math.Max((GetNumParts() - 1), -1);
          }
          // state 1 means before _from, 2 means copying vertices, and 3 means past _to.
          state = 1;
          RESULT.Lock(LorlaRel.NDK.TGIS_Lock.gisLockExtent);
          try {
            for (part = firstPart; part <= lastPart; part++) {
              if (GetPartSize(part) >= 1) {
                newPart = true;
                seg.MinPoint = GetPoint(part, 0);
                // Crossing into another part while copying starts a new output part at that part's
                // first vertex.
                if (state == 2) {
                  RESULT.AddPart();
                  RESULT.AddPoint(seg.MinPoint);
                  newPart = false;
                }
                size = GetPartSize(part);
                for (pt = 1; pt < size; pt++) {
                  seg.MaxPoint = GetPoint(part, pt);
                  seg.Resolution = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(seg.MinPoint, seg.MaxPoint);
                  // The segment that reaches _from contributes the interpolated start point. It
                  // opens a new part unless one was already opened for this source part.
                  if ((state == 1) && ((seg.Rotation + seg.Resolution) >= _from)) {
                    state = 2;
                    ptg = TGIS_ShapeArc.InterpolatePoint(ref seg, _from);
                    if (newPart) {
                      RESULT.AddPart();
                    }
                    RESULT.AddPoint(ptg);
                  }
                  // The segment that reaches _to contributes the interpolated end point and ends
                  // the walk; both tests can fire on the same segment. Otherwise, while copying,
                  // the segment's end vertex is copied. For example, (0,0)-(10,0)-(10,10) from 5
                  // to 15 gives (5,0), (10,0), (10,5).
                  if ((state == 2)
                    && ((seg.Rotation + seg.Resolution) >= _to)) {
                    state = 3;
                    ptg = TGIS_ShapeArc.InterpolatePoint(ref seg, _to);
                    seg.Resolution = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(seg.MinPoint, ptg);
                    RESULT.AddPoint(ptg);
                    break;
                  }
                  if (state == 2) {
                    RESULT.AddPoint(seg.MaxPoint);
                  }
                  seg.MinPoint = seg.MaxPoint;
                  seg.Rotation = seg.Rotation + seg.Resolution;
                }
                if (state == 3) {
                  break;
                }
              }
            }
          }
          finally {
            // The extent lock taken before the loop is released even if copying throws. An empty
            // result is freed and replaced by null.
            RESULT.Unlock();
            if (RESULT.IsEmpty) {
              RESULT.Free();
              RESULT = null;
            }
          }
          return RESULT;
        }

        /// <summary>
        /// Builds the text form of the line from fixed string literals. One prefix is used for a
        /// multi-part shape, where each part is also wrapped by an opening and a closing literal;
        /// another prefix is used for a single part. Vertices are written X then Y through
        /// DotFloatToStr, with a separator literal between vertices and between parts and a closing
        /// literal at the end. Points are read while gisLockProjection is held. An empty shape
        /// returns the initial result unchanged.
        /// </summary>
        public override String ExportToWKT()
        {
          Int32 pt = 0;
          Int32 part = 0;
          Int32 lastPart = 0;
          Int32 lastPoint = 0;
          String RESULT = "";
          TGIS_Point ptg = new TGIS_Point();

          if (this.IsEmpty) {
            return RESULT;
          }
          this.Lock(LorlaRel.NDK.TGIS_Lock.gisLockProjection);
          try {
            lastPart = this.GetNumParts() - 1;
            if (lastPart > 0) {
              RESULT = TextHelpers.DecodeBase64Unicode("TQBVAEwAVABJAEwASQBOAEUAUwBUAFIASQBOAEcAKAA=");
            }
            else {
              RESULT = TextHelpers.DecodeBase64Unicode("TABJAE4ARQBTAFQAUgBJAE4ARwAoAA==");
            }
            for (part = 0; part <= lastPart; part++) {
              if (lastPart > 0) {
                RESULT = RESULT + TextHelpers.DecodeBase64Unicode("KAA=");
              }
              lastPoint = this.GetPartSize(part) - 1;
              for (pt = 0; pt <= lastPoint; pt++) {
                ptg = this.GetPoint(part, pt);
                RESULT = RESULT + Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzACAAJQBzAA=="), new System.Object[] {
                  LorlaRel.NDK.Units.GisDefs.DotFloatToStr(ptg.X), 
                  LorlaRel.NDK.Units.GisDefs.DotFloatToStr(ptg.Y)});
                if (pt != lastPoint) {
                  RESULT = RESULT + TextHelpers.DecodeBase64Unicode("LAAgAA==");
                }
              }
              if (lastPart > 0) {
                RESULT = RESULT + TextHelpers.DecodeBase64Unicode("KQA=");
              }
              if (part != lastPart) {
                RESULT = RESULT + TextHelpers.DecodeBase64Unicode("LAAgAA==");
              }
            }
            RESULT = RESULT + TextHelpers.DecodeBase64Unicode("KQA=");
          }
          finally {
            this.Unlock();
          }
          return RESULT;
        }

        /// <summary>
        /// Writes the line into a byte array created by VarArrayCreate. Each record has a 9-byte
        /// header (one order byte, a 4-byte type code and a 4-byte count), followed by X and Y as
        /// 8-byte doubles for each vertex. One part uses type 2 with the vertex count. Several
        /// parts use type 5 with the part count, followed by a complete type-2 record for each
        /// part. An empty shape leaves _wkb unchanged.
        /// </summary>
        public override unsafe void ExportToWKB(
          ref Object _wkb
        )
        {
          UInt32 numParts = 0;
          UInt32 numPoints = 0;
          UInt32 size = 0;
          UInt32 part = 0;
          UInt32 pt = 0;
          Byte order = 0;
          UInt32 geomType = 0;
          Byte[] buf = null;
          Int32 pos = 0;
          TGIS_Point ptg = new TGIS_Point();

          if (this.IsEmpty) {
            return;
          }
          this.Lock(LorlaRel.NDK.TGIS_Lock.gisLockProjection);
          try {
            numParts = (UInt32)this.GetNumParts();
            if (numParts == 1) {
              numPoints = (UInt32)this.GetPartSize(0);
              size = 9 + (numPoints * (UInt32)sizeof(TGIS_Point));
              _wkb = Elrevia.Vcl.Units.Variants.VarArrayCreate(new Int32[] {
                0, (Int32)(size - 1)}, 17);
              buf = _wkb as Byte[];
              pos = 0;
              order = 1;
              geomType = 2;
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, new Byte[] { order }, 1);
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(geomType), 4);
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(numPoints), 4);
              for (pt = 0; pt < numPoints; pt++) {
                ptg = this.GetPoint(0, (Int32)pt);
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(ptg.X), 8);
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(ptg.Y), 8);
              }
            }
            else {
              // The size sums the 9-byte outer header and, for each part, a 9-byte record header
              // plus the space reserved for its vertices.
              size = 9;
              for (part = 0; part < numParts; part++) {
                numPoints = (UInt32)this.GetPartSize((Int32)part);
                size = size + 9 + (numPoints * (UInt32)sizeof(TGIS_Point));
              }
              _wkb = Elrevia.Vcl.Units.Variants.VarArrayCreate(new Int32[] {
                0, (Int32)(size - 1)}, 17);
              buf = _wkb as Byte[];
              pos = 0;
              order = 1;
              geomType = 5;
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, new Byte[] { order }, 1);
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(geomType), 4);
              LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(numParts), 4);
              for (part = 0; part < numParts; part++) {
                numPoints = (UInt32)this.GetPartSize((Int32)part);
                order = 1;
                geomType = 2;
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, new Byte[] { order }, 1);
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(geomType), 4);
                LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(numPoints), 4);
                for (pt = 0; pt < numPoints; pt++) {
                  ptg = this.GetPoint((Int32)part, (Int32)pt);
                  LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(ptg.X), 8);
                  LorlaRel.NDK.Units.GisLayerVector.WriteBytes(ref buf, ref pos, BitConverter.GetBytes(ptg.Y), 8);
                }
              }
            }
          }
          finally {
            this.Unlock();
          }
        }

        /// <summary>
        /// Writes the line into a byte array as five little-endian UInt32 words (four constants and
        /// a count), followed by 24 bytes per vertex: X, Y and a zero double. A single part uses
        /// one leading constant and several parts use another. In the multi-part form, each part is
        /// written as a length word followed by a complete single-part record. An empty shape
        /// leaves _gdo unchanged.
        /// </summary>
        public override void ExportToGDO(
          ref Object _gdo
        )
        {
          UInt32 numParts = 0;
          UInt32 numPoints = 0;
          UInt32 size = 0;
          UInt32 part = 0;
          UInt32 pt = 0;
          UInt32 value = 0;
          Byte[] buf = null;
          Int32 pos = 0;
          TGIS_Point ptg = new TGIS_Point();

          if (this.IsEmpty) {
            return;
          }
          numParts = (UInt32)this.GetNumParts();
          if (numParts == 1) {
            numPoints = (UInt32)this.GetPartSize(0);
            // For example, 3 vertices take 20 + 3 * 24 = 92 bytes.
            size = (UInt32)(20 + this.GetNumPoints() * 24);
            _gdo = Elrevia.Vcl.Units.Variants.VarArrayCreate(new Int32[] {
              0, (Int32)(size - 1)}, 17);
            buf = _gdo as Byte[];
            pos = 0;
            value = 265486274;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 298814652;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 581291;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 1773601078;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = numPoints;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            for (pt = 0; pt < numPoints; pt++) {
              ptg = GetPoint(0, (Int32)pt);
              TGIS_ShapeArc.WritePoint(ref buf, ref pos, ptg);
              TGIS_ShapeArc.WriteDouble(ref buf, ref pos, 0);
            }
          }
          else {
            // Multi-part size: 20 header bytes plus, for each part, a 4-byte length word, the
            // 20-byte part header and 24 bytes per vertex. Parts of 2 and 3 vertices give 20 + (24
            // + 48) + (24 + 72) = 188.
            size = 20;
            for (part = 0; part < numParts; part++) {
              numPoints = (UInt32)this.GetPartSize((Int32)part);
              size = size + 24 + (numPoints * 24);
            }
            _gdo = Elrevia.Vcl.Units.Variants.VarArrayCreate(new Int32[] {
              0, (Int32)(size - 1)}, 17);
            buf = _gdo as Byte[];
            pos = 0;
            value = 265486283;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 298814652;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 581291;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = 1773601078;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            value = numParts;
            TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
            for (part = 0; part < numParts; part++) {
              numPoints = (UInt32)this.GetPartSize((Int32)part);
              // The length word is the size of the record that follows, not counting the word
              // itself: 20 + 24 per vertex.
              value = 20 + (numPoints * 24);
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              value = 265486274;
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              value = 298814652;
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              value = 581291;
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              value = 1773601078;
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              value = numPoints;
              TGIS_ShapeArc.WriteUInt32(ref buf, ref pos, value);
              for (pt = 0; pt < numPoints; pt++) {
                ptg = GetPoint((Int32)part, (Int32)pt);
                TGIS_ShapeArc.WritePoint(ref buf, ref pos, ptg);
                TGIS_ShapeArc.WriteDouble(ref buf, ref pos, 0);
              }
            }
          }
        }

        /// <summary>
        /// Draws the line scaled to fit the bitmap inside a margin on every side, and returns the X
        /// and Y scale factors used. A zero-width or zero-height projected extent returns (0, 0)
        /// without drawing. Pixels come from MapToPixel, where pixel Y grows in the same direction
        /// as map Y, and every part is drawn by a single PolyPolyline call.
        /// </summary>
        public override LorlaRel.NDK.TGIS_Point PrepareContour(
          Elrevia.Vcl.TBitmap _bmp, 
          Int32 _margin
        )
        {
          MeasureModels.MeasureRecord transform = new MeasureModels.MeasureRecord();

          Elrevia.Vcl.TPoint[] points = null;
          UInt32[] counts = null;
          LorlaRel.NDK.TGIS_Point RESULT = new LorlaRel.NDK.TGIS_Point();
          TGIS_Extent ext = new TGIS_Extent();
          Int32 part = 0;
          Int32 pt = 0;
          Int32 size = 0;
          Int32 lastPart = 0;
          Int32 partIndex = 0;
          Int32 pointIndex = 0;

          transform.Index = _margin;
          RESULT.X = 0.0;
          RESULT.Y = 0.0;
          ext = this.ProjectedExtent;
          if ((ext.XMax - ext.XMin) != 0) {
            // For example, an X extent of 100..300 on a 220-pixel-wide bitmap with margin 10 gives
            // (220 - 20) / 200 = 1 pixel per unit.
            transform.SecondValue = (_bmp.Width - (2 * transform.Index)) / (ext.XMax - ext.XMin);
          }
          else {
            return RESULT;
          }
          if ((ext.YMax - ext.YMin) != 0) {
            transform.FourthValue = (_bmp.Height - (2 * transform.Index)) / (ext.YMax - ext.YMin);
          }
          else {
            return RESULT;
          }
          transform.FirstValue = ext.XMin;
          transform.ThirdValue = ext.YMin;
          RESULT.X = transform.SecondValue;
          RESULT.Y = transform.FourthValue;
          pointIndex = 0;
          partIndex = 0;
          points = new Elrevia.Vcl.TPoint[Math.Max(0, this.GetNumPoints())];
          counts = new UInt32[Math.Max(0, this.GetNumParts())];
          lastPart = this.GetNumParts() - 1;
          // counts gets one entry per part. A part with no vertices leaves its entry at 0 but
          // still adds to partIndex, which becomes the polyline count.
          for (part = 0; part <= lastPart; part++) {
            size = GetPartSize(part);
            if (size > 0) {
              for (pt = 0; pt < size; pt++) {
                TGIS_ShapeArc.MapToPixel(ref transform, this.GetPoint(part, pt), ref points[pointIndex]);
                pointIndex = pointIndex + 1;
              }
              counts[partIndex] = (UInt32)(size);
            }
            partIndex = partIndex + 1;
          }
          _bmp.Canvas.Pen.Color = (Elrevia.Vcl.TColor)0x00C0C0C0;
          _bmp.Canvas.Pen.Width = 3;
          _bmp.Canvas.Pen.Style = Elrevia.Vcl.TPenStyle.psSolid;
          _bmp.Canvas.Brush.Color = (Elrevia.Vcl.TColor)0;
          _bmp.Canvas.Brush.Style = Elrevia.Vcl.TBrushStyle.bsSolid;
          GdiInterop.GdiNative.PolyPolyline(_bmp.Canvas.Handle, points, counts, (UInt32)(partIndex));
          return RESULT;
        }

        /// <summary>
        /// Turns the clipped points of one part into output parts. A consecutive pair whose
        /// midpoint lies on a bound line (within 1e-30) runs along the box edge, so it is dropped
        /// and Count is reset; the next pair inside the box then starts a new part. For example,
        /// points that enter, cross and leave the box, followed by a corner on the boundary and a
        /// re-entry, yield two output parts.
        /// </summary>
        private static void AddClippedPoints(
          ref SelectionRecords.SelectionRecord _clip
        )
        {
          Int32 pt = 0;
          TGIS_Point mid = new TGIS_Point();

          _clip.Count = 0;
          for (pt = 0; pt <= _clip.Total - 2; pt++) {
            mid.X = (_clip.Points[pt].X + _clip.Points[pt + 1].X) / 2d;
            mid.Y = (_clip.Points[pt].Y + _clip.Points[pt + 1].Y) / 2d;
            if (Math.Abs(_clip.Bounds.XMin - mid.X) <= 1e-30) {
              _clip.Count = 0;
            }
            else if (Math.Abs(_clip.Bounds.XMax - mid.X) <= 1e-30) {
              _clip.Count = 0;
            }
            else if (Math.Abs(_clip.Bounds.YMin - mid.Y) <= 1e-30) {
              _clip.Count = 0;
            }
            else if (Math.Abs(_clip.Bounds.YMax - mid.Y) <= 1e-30) {
              _clip.Count = 0;
            }
            else {
              // The first kept pair of a run opens a part and contributes both of its points;
              // later pairs add only their second point.
              if (_clip.Count == 0) {
                _clip.Shape.AddPart();
                _clip.Shape.AddPoint(_clip.Points[pt]);
                _clip.Count = _clip.Count + 1;
              }
              _clip.Shape.AddPoint(_clip.Points[pt + 1]);
              _clip.Count = _clip.Count + 1;
            }
          }
        }

        /// <summary>
        /// Clips the segment from Target (t = 0) to Origin (t = 1) against Bounds and appends the
        /// resulting points to Points at index Total. Entry and exit parameters are computed for
        /// both axes. A segment that passes through the box adds its entry point when it starts
        /// outside, then its exit point, or Origin when it ends inside. A segment that misses the
        /// box past a corner adds that box corner instead.
        /// </summary>
        private static void ClipSegment(
          ref SelectionRecords.SelectionRecord _clip
        )
        {
          Double dx = 0;
          Double dy = 0;
          Double xIn = 0;
          Double xOut = 0;
          Double yIn = 0;
          Double yOut = 0;
          Double tInX = 0;
          Double tInY = 0;
          Double tOutX = 0;
          Double tOutY = 0;
          Double tInFirst = 0;
          Double tInSecond = 0;
          Double tOutFirst = 0;

          dx = _clip.Origin.X - _clip.Target.X;
          // A vertical segment gets a tiny step whose sign depends on Target's X relative to XMin.
          // For X between XMin and XMax, the X parameters become huge and never limit the clip.
          // For X strictly outside that range, the entry parameter is huge and positive, so the
          // segment is rejected.
          if (dx == 0) {
            if (_clip.Target.X > _clip.Bounds.XMin) {
              dx = -1e-30;
            }
            else {
              dx = 1e-30;
            }
          }
          dy = _clip.Origin.Y - _clip.Target.Y;
          // The same rule applies to Y, measured against YMin.
          if (dy == 0) {
            if (_clip.Target.Y > _clip.Bounds.YMin) {
              dy = -1e-30;
            }
            else {
              dy = 1e-30;
            }
          }
          // Moving toward larger X, the segment enters at XMin and leaves at XMax; moving the
          // other way, the roles swap. Y works the same way.
          if (dx > 0) {
            xIn = _clip.Bounds.XMin;
            xOut = _clip.Bounds.XMax;
          }
          else {
            xIn = _clip.Bounds.XMax;
            xOut = _clip.Bounds.XMin;
          }
          if (dy > 0) {
            yIn = _clip.Bounds.YMin;
            yOut = _clip.Bounds.YMax;
          }
          else {
            yIn = _clip.Bounds.YMax;
            yOut = _clip.Bounds.YMin;
          }
          // Non-zero steps smaller than 1e-30 are raised to that size with their sign kept, which
          // bounds the divisions below.
          if (Math.Abs(dx) < 1e-30) {
            if (Math.Sign(dx) == -1) {
              dx = -1e-30;
            }
            else {
              dx = 1e-30;
            }
          }
          if (Math.Abs(dy) < 1e-30) {
            if (Math.Sign(dy) == -1) {
              dy = -1e-30;
            }
            else {
              dy = 1e-30;
            }
          }
          // tInX and tInY are where the segment meets each entry line; the smaller of the two is
          // crossed first.
          tInX = (xIn - _clip.Target.X) / dx;
          tInY = (yIn - _clip.Target.Y) / dy;
          if (tInX < tInY) {
            tInFirst = tInX;
            tInSecond = tInY;
          }
          else {
            tInFirst = tInY;
            tInSecond = tInX;
          }
          // The segment reaches the first entry line within its span. If it crosses that line
          // strictly after Target, the corner where the two entry lines meet is recorded.
          if (1 >= tInFirst) {
            if (0 < tInFirst) {
              _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(xIn, yIn);
              _clip.Total = _clip.Total + 1;
            }
            // The second entry line is also reached by t = 1, so the exit parameters are needed.
            if (1 >= tInSecond) {
              tOutX = (xOut - _clip.Target.X) / dx;
              tOutY = (yOut - _clip.Target.Y) / dy;
              if (tOutX < tOutY) {
                tOutFirst = tOutX;
              }
              else {
                tOutFirst = tOutY;
              }
              if (0 < tInSecond || 0 < tOutFirst) {
                // Entering both slabs before leaving either means the segment passes through the
                // box. The entry on the later-crossed line is recorded when it lies past Target,
                // then the exit on the first line left, or Origin if the segment ends inside.
                if (tInSecond <= tOutFirst) {
                  if (0 < tInSecond) {
                    if (tInX > tInY) {
                      _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(xIn, _clip.Target.Y + tInX * dy);
                      _clip.Total = _clip.Total + 1;
                    }
                    else {
                      _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(_clip.Target.X + tInY * dx, yIn);
                      _clip.Total = _clip.Total + 1;
                    }
                  }
                  if (1 > tOutFirst) {
                    if (tOutX < tOutY) {
                      _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(xOut, _clip.Target.Y + tOutX * dy);
                      _clip.Total = _clip.Total + 1;
                    }
                    else {
                      _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(_clip.Target.X + tOutY * dx, yOut);
                      _clip.Total = _clip.Total + 1;
                    }
                  }
                  else {
                    _clip.Points[_clip.Total] = _clip.Origin;
                    _clip.Total = _clip.Total + 1;
                  }
                }
                else if (tInX > tInY) {
                  _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(xIn, yOut);
                  _clip.Total = _clip.Total + 1;
                }
                else {
                  _clip.Points[_clip.Total] = LorlaRel.NDK.Units.GisDefs.GisPoint(xOut, yIn);
                  _clip.Total = _clip.Total + 1;
                }
              }
            }
          }
        }

        /// <summary>
        /// Builds the selection highlight for each part in DrawBuf, using PartsBuf entries as
        /// per-part vertex counts and advancing offset by each count. The part's polyline is
        /// widened into a region. If that region's box is smaller than twice the width in either
        /// direction, or there is no region, a small widened square around the part's first point
        /// is added so that short parts still get a mark. Each region is passed to
        /// BuildSelectionRegion and then deleted.
        /// </summary>
        private static void DrawSelection(
          ref SingleValue.ValueRecord _parts, 
          LorlaRel.NDK.TGIS_ShapeArc _shape, 
          Int32 _width)
        {
          Elrevia.Vcl.TRect box = new Elrevia.Vcl.TRect();
          Int32 offset = 0;
          Int32 part = 0;
          LorlaRel.NDK.TGIS_Viewer vwr = null;
          IntPtr rgn = IntPtr.Zero;
          IntPtr rgnDot = IntPtr.Zero;

          vwr = _shape.Viewer;
          vwr.Canvas.SetSelectionPen(Math.Max(2, _width), TGIS_PenStyle.gisPsSolid);
          offset = 0;
          for (part = 0; part <= _parts.Value - 1; part++) {
            vwr.Canvas.BeginPath();
            vwr.Canvas.PolylineEx(vwr.DrawBuf, offset, vwr.PartsBuf[part]);
            vwr.Canvas.EndPath();
            vwr.Canvas.WidenPath();
            rgn = vwr.Canvas.PathToRegion();
            if (rgn == IntPtr.Zero) {
              box = Elrevia.Vcl.Units.Types.Rect(0, 0, 0, 0);
            }
            else {
              vwr.Canvas.GetRgnBox(rgn, out box);
            }
            if ((box.Right - box.Left) < (2 * _width)
              || (box.Bottom - box.Top) < (2 * _width)) {
              vwr.Canvas.BeginPath();
              vwr.Canvas.Polyline(new Elrevia.Vcl.TPoint[] {
                Elrevia.Vcl.Units.Types.Point(vwr.DrawBuf[offset].X - 1, vwr.DrawBuf[offset].Y - 1), 
                Elrevia.Vcl.Units.Types.Point(vwr.DrawBuf[offset].X - 1, vwr.DrawBuf[offset].Y + 1), 
                Elrevia.Vcl.Units.Types.Point(vwr.DrawBuf[offset].X + 1, vwr.DrawBuf[offset].Y + 1), 
                Elrevia.Vcl.Units.Types.Point(vwr.DrawBuf[offset].X + 1, vwr.DrawBuf[offset].Y - 1), 
                Elrevia.Vcl.Units.Types.Point(vwr.DrawBuf[offset].X - 1, vwr.DrawBuf[offset].Y - 1)}, 
              5);
              vwr.Canvas.EndPath();
              vwr.Canvas.WidenPath();
              rgnDot = vwr.Canvas.PathToRegion();
              // The square's region is combined into the existing region with mode 2 and then
              // deleted. When the path produced no region, the square's region is used on its own.
              if (rgn != IntPtr.Zero) {
                vwr.Canvas.CombineRgn(rgn, rgn, rgnDot, 2);
                vwr.Canvas.DeleteRgn(ref rgnDot);
              }
              else {
                rgn = rgnDot;
              }
            }
            if (rgn != IntPtr.Zero) {
              vwr.Canvas.BuildSelectionRegion(true, rgn, true);
              vwr.Canvas.DeleteRgn(ref rgn);
            }
            offset = offset + vwr.PartsBuf[part];
          }
        }

        /// <summary>
        /// Distance from _ptgOut to segment AB. _along is the distance from A to the closest point,
        /// and _location is -1, 0 or 1 for before A, between A and B, or past B. _side is a
        /// zero-tolerance comparison of the line equation through A and B at the point. A
        /// zero-length segment measures to A and reports location and side 0 only when the point
        /// coincides with A, and 2 otherwise.
        /// </summary>
        private static Double SegmentDistance(
          TGIS_Point _ptgA, 
          TGIS_Point _ptgB, 
          TGIS_Point _ptgOut, 
          ref Int32 _side, 
          ref Int32 _location, 
          ref Double _along
        )
        {
          Double RESULT = 0;
          Double lenSq = 0;
          Double ratio = 0;
          Double cross = 0;

          if (_ptgA.X == _ptgB.X
            && _ptgA.Y == _ptgB.Y) {
            RESULT = Elrevia.Delphi.Units.System.Sqrt((_ptgA.X - _ptgOut.X) * (_ptgA.X - _ptgOut.X) + (_ptgA.Y - _ptgOut.Y) * (_ptgA.Y - _ptgOut.Y));
            if (RESULT == 0) {
              _location = 0;
              _side = 0;
            }
            else {
              _location = 2;
              _side = 2;
            }
            _along = 0;
          }
          else {
            lenSq = (_ptgB.X - _ptgA.X) * (_ptgB.X - _ptgA.X) + (_ptgB.Y - _ptgA.Y) * (_ptgB.Y - _ptgA.Y);
            // ratio is the projection of the point onto AB as a fraction of its length. Below 0
            // the closest point is A, above 1 it is B, and between them the distance is |cross| *
            // length. For example, A=(10,0), B=(10,10) and the point (12,5) give ratio 0.5,
            // distance 2 and along 5.
            ratio = ((_ptgA.Y - _ptgOut.Y) * (_ptgA.Y - _ptgB.Y) - (_ptgA.X - _ptgOut.X) * (_ptgB.X - _ptgA.X)) / lenSq;
            if (ratio < 0) {
              RESULT = Elrevia.Delphi.Units.System.Sqrt((_ptgA.X - _ptgOut.X) * (_ptgA.X - _ptgOut.X) + (_ptgA.Y - _ptgOut.Y) * (_ptgA.Y - _ptgOut.Y));
              _location = -1;
              _along = 0;
            }
            else if (ratio > 1) {
              RESULT = Elrevia.Delphi.Units.System.Sqrt((_ptgB.X - _ptgOut.X) * (_ptgB.X - _ptgOut.X) + (_ptgB.Y - _ptgOut.Y) * (_ptgB.Y - _ptgOut.Y));
              _location = 1;
              _along = Elrevia.Delphi.Units.System.Sqrt((_ptgA.X - _ptgB.X) * (_ptgA.X - _ptgB.X) + (_ptgA.Y - _ptgB.Y) * (_ptgA.Y - _ptgB.Y));
            }
            else {
              cross = ((_ptgA.Y - _ptgOut.Y) * (_ptgB.X - _ptgA.X) - (_ptgA.X - _ptgOut.X) * (_ptgB.Y - _ptgA.Y)) / lenSq;
              RESULT = Math.Abs(cross * Elrevia.Delphi.Units.System.Sqrt(lenSq));
              _location = 0;
              _along = ratio * Elrevia.Delphi.Units.System.Sqrt((_ptgB.X - _ptgA.X) * (_ptgB.X - _ptgA.X) + (_ptgB.Y - _ptgA.Y) * (_ptgB.Y - _ptgA.Y));
            }
            // For that example the line expression is 10 * 12 + 0 * 5 + (0 - 100) = 20, so the
            // point lies on the positive side.
            _side = (Int32)(Elrevia.Vcl.Units.Math.CompareValue((_ptgB.Y - _ptgA.Y) * _ptgOut.X + (_ptgA.X - _ptgB.X) * _ptgOut.Y + (_ptgB.X * _ptgA.Y - _ptgA.X * _ptgB.Y), 0d, 0d));
          }
          return RESULT;
        }

        /// <summary>
        /// Moves _ptg by _offset perpendicular to AB. With Y growing upward, a positive offset
        /// moves it to the right of the direction from A to B. The angle from the segment's slope
        /// gives the component sizes, and the direction of travel gives their signs; a horizontal
        /// segment moves the point only in Y. For example, A=(10,0), B=(10,10), point (10,5) and
        /// offset 2 give angle pi/2, delta (2, about 0) and the result (12,5). With A=(0,0),
        /// B=(10,0), the point moves down by the offset.
        /// </summary>
        private static TGIS_Point OffsetPoint(
          TGIS_Point _ptgA, 
          TGIS_Point _ptgB, 
          TGIS_Point _ptg, 
          Double _offset
        )
        {
          Double angle = 0;
          TGIS_Point RESULT = _ptg;
          TGIS_Point delta = new TGIS_Point();

          if (_ptgA.Y == _ptgB.Y) {
            delta.X = 0.0;
            delta.Y = _offset;
          }
          else {
            angle = 1.5707963267948966 - Elrevia.Delphi.Units.System.ArcTan(Math.Abs(_ptgA.X - _ptgB.X) / Math.Abs(_ptgA.Y - _ptgB.Y));
            delta.X = Elrevia.Delphi.Units.System.Sin(angle) * _offset;
            delta.Y = Elrevia.Delphi.Units.System.Cos(angle) * _offset;
          }
          if (_ptgB.X < _ptgA.X) {
            RESULT.Y = _ptg.Y + delta.Y;
          }
          else {
            RESULT.Y = _ptg.Y - delta.Y;
          }
          if (_ptgB.Y < _ptgA.Y) {
            RESULT.X = _ptg.X - delta.X;
          }
          else {
            RESULT.X = _ptg.X + delta.X;
          }
          return RESULT;
        }

        /// <summary>
        /// Returns the point at _distance along the whole line, on the segment in _seg whose start
        /// lies Rotation along the line and whose length is Resolution. A zero-length segment
        /// yields its start. For example, MinPoint (10,0), MaxPoint (10,10), Rotation 10,
        /// Resolution 10 and distance 15 give (10,5).
        /// </summary>
        private static TGIS_Point InterpolatePoint(
          ref ExtentRecords.ExtentRecord _seg, 
          Double _distance
        )
        {
          TGIS_Point RESULT = new TGIS_Point();

          if (_seg.Resolution == 0) {
            RESULT.X = _seg.MinPoint.X;
            RESULT.Y = _seg.MinPoint.Y;
          }
          else {
            RESULT.X = _seg.MinPoint.X + (_seg.MaxPoint.X - _seg.MinPoint.X) / _seg.Resolution * (_distance - _seg.Rotation);
            RESULT.Y = _seg.MinPoint.Y + (_seg.MaxPoint.Y - _seg.MinPoint.Y) / _seg.Resolution * (_distance - _seg.Rotation);
          }
          return RESULT;
        }

        /// <summary>
        /// Splits the value low byte first, whatever the platform byte order, and hands the 4 bytes
        /// to WriteBufferBytes at _pos.
        /// </summary>
        private static void WriteUInt32(
          ref Byte[] _buf, 
          ref Int32 _pos, 
          UInt32 _value
        )
        {
          Byte[] bytes = new Byte[4];
          bytes[0] = (Byte)_value;
          bytes[1] = (Byte)(_value >> 8);
          bytes[2] = (Byte)(_value >> 16);
          bytes[3] = (Byte)(_value >> 24);
          LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _buf, ref _pos, bytes, 4);
        }

        /// <summary>
        /// The bytes come from BitConverter, so their order follows the platform's endianness.
        /// </summary>
        private static void WriteDouble(
          ref Byte[] _buf, 
          ref Int32 _pos, 
          Double _value
        )
        {
          Byte[] bytes = BitConverter.GetBytes(_value);
          LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _buf, ref _pos, bytes, 8);
        }

        /// <summary>
        /// A point takes 16 bytes: X, then Y.
        /// </summary>
        private static void WritePoint(
          ref Byte[] _buf, 
          ref Int32 _pos, 
          TGIS_Point _ptg
        )
        {
          LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _buf, ref _pos, BitConverter.GetBytes(_ptg.X), 8);
          LorlaRel.NDK.Units.GisLayerVector.WriteBufferBytes(ref _buf, ref _pos, BitConverter.GetBytes(_ptg.Y), 8);
        }

        /// <summary>
        /// On each axis, pixel = round((coordinate - extent minimum) * scale) + margin. For
        /// example, X 150 with minimum 100, scale 1 and margin 10 gives 60.
        /// </summary>
        private static void MapToPixel(
          ref MeasureModels.MeasureRecord _transform, 
          TGIS_Point _ptg, 
          ref Elrevia.Vcl.TPoint _pixel
        )
        {
          _pixel.X = (Int32)((Int64)Math.Round((_ptg.X - _transform.FirstValue) * _transform.SecondValue) + _transform.Index);
          _pixel.Y = (Int32)((Int64)Math.Round((_ptg.Y - _transform.ThirdValue) * _transform.FourthValue) + _transform.Index);
        }
  }
}
