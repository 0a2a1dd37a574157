/*
 * Measures and draws one legend entry (a sample symbol plus a caption) for a layer. The
 * constructor stores the host item and indices, then calls MeasureLegend. MeasureLegend first lets
 * PrepareSampleShapes reshape the shared sample geometry in Host.Legend.SampleViewer. It then
 * checks the zoom and scale range and calls RenderSample, which turns on one sample layer, applies
 * vector or grid parameters to it and loads the viewer's output into this renderer's Metafile. It
 * sets LegendText and LegendHeight as it goes. DrawLegend depends on those three fields, so
 * MeasureLegend must run first. Because SampleViewer is shared, every renderer of one legend
 * reconfigures the same sample layers in turn.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Imaging;
using System.Reflection;
using System.ComponentModel;
using System.Threading;
using System.Runtime.InteropServices;

namespace LegendModel {
  /// <summary>
  /// One legend row. Measuring and drawing are separate so that row heights are known before
  /// painting.
  /// </summary>
  internal class LegendRenderer : System.IDisposable
     {
       /// <summary>
       /// Result value that makes DrawLegend return without painting the symbol or the caption.
       /// </summary>
       private const int NullRegion = 1;

       /// <summary>
       /// Owning legend item: Host.Legend supplies the canvas, fonts and sample viewer, and
       /// Host.Layer and Host.LegendLayer supply the parameters.
       /// </summary>
       internal GisLegendControls.LegendLayerItem Host;
       /// <summary>
       /// Index into the layer's ParamsList, or into the grid zone list for pixel layers.
       /// </summary>
       internal int ParamIndex;
       /// <summary>
       /// Non-zero values make ApplyVectorParams ask the layer's LegendInfo for the section and
       /// caption.
       /// </summary>
       internal int RenderMode;
       /// <summary>
       /// Zero means no chart. Otherwise it selects the ':'-separated chart legend segment and the
       /// chart render string.
       /// </summary>
       internal int ChartIndex;
       /// <summary>
       /// Picks the sample layer in RenderSample. Zero also means the range check uses
       /// Host.Layer.Params instead of a ParamsList entry. The value 5 gives a label-only sample.
       /// </summary>
       internal int LegendType;
       /// <summary>
       /// Set to 0 when the entry is out of range. Otherwise it is the larger of the symbol height
       /// and the caption height, plus one.
       /// </summary>
       internal int LegendHeight;
       /// <summary>
       /// Created the first time MeasureLegend reaches it, and freed in Dispose.
       /// </summary>
       internal LorlaRel.NDK.TGIS_Metafile Metafile;
       internal string LegendText;

    public LegendRenderer([In] GisLegendControls.LegendLayerItem _parent, [In] int _paramsidx, [In] int _render, [In] int _chart, [In] int _type)
      {
            Host = _parent;
            ParamIndex = _paramsidx;
            RenderMode = _render;
            ChartIndex = _chart;
            LegendType = _type;
// Measuring in the constructor means Height and LegendText are ready as soon as the object exists.
MeasureLegend();
      }
        
#region internals
          /// <summary>
          /// Guards Dispose so that a second call does nothing.
          /// </summary>
          protected internal bool IsDisposed;
#endregion internals
       /// <summary>
       /// Forces the GisControlLegend unit's static initialization to run before any renderer code
       /// uses its state.
       /// </summary>
       static LegendRenderer()
       {
           System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlLegend).TypeHandle);
       }

    public virtual void Dispose()
      {
           if ((!IsDisposed))
          {
              // FreeObject takes an object by reference, so the field goes through a local and is
              // cast back, keeping Metafile in sync with whatever FreeObject leaves there.
              object LMetafile = Metafile;
              global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref LMetafile);
              Metafile = LMetafile as LorlaRel.NDK.TGIS_Metafile;
              IsDisposed = true;
          }
      }
            
    /// <summary>
    /// Recomputes the sample, the caption and the height. The do/while(false) loop lets each failed
    /// check break straight to the end, leaving LegendHeight at 0.
    /// </summary>
    public void MeasureLegend()
       {
           LayerRecords2.LayerRecord LRecord = default(LayerRecords2.LayerRecord);
           var Shield = true;

           // Runs before any early exit, so the shared sample geometry matches the current sample
           // size even for hidden entries.
           PrepareSampleShapes(this);
            LegendHeight = (int)(0);

                do { // dummy loop for shortcut
                
                if ((Host.LegendLayer == null))
                   break;
                if ((Metafile == null))
                   Metafile = new LorlaRel.NDK.TGIS_Metafile();

                if ((LegendType != (int)(0)))
                {
                    // For typed entries the visibility range comes from the specific parameter
                    // section. Zoom is checked against ZoomEx first, then scale against
                    // ScaleAsFloat; failing either leaves the height at 0.
                    var LParams = Host.LegendLayer.ParamsList[ParamIndex];
                    double LScale = Host.LegendLayer.Viewer.ZoomEx;

                    if ((LScale < LParams.MinZoom) || (LScale > LParams.MaxZoom))
                        break;

                        LScale = Host.LegendLayer.Viewer.ScaleAsFloat;
                    if ((LScale < LParams.MinScale) || (LScale > LParams.MaxScale))
                        break;
                    
                    // The caption comes from the section's Legend text. ApplyVectorParams or
                    // ApplyGridParams can still overwrite it during rendering.
                    LegendText = LParams.Legend;
                    RenderSample(this, ref LRecord);
                }
                else
                {
                    // Type 0 entries check only the scale range, using the layer's main Params.
                    var LParams = Host.Layer.Params;
                    double LScale = Host.LegendLayer.Viewer.ScaleAsFloat;
                    if ((LScale < LParams.MinScale) || (LScale > LParams.MaxScale))
                        break;
                }

                // Renders the sample for both branches, so Metafile holds the symbol before its
                // height is read.
                RenderSample(this, ref LRecord);

                if ((Metafile != null))
                    LegendHeight = (int)(Metafile.Height);
                
                var LLegend = Host.Legend;
                
                LLegend.FCanvas.Font.Assign(LLegend.FontSubtitle);
                LLegend.FCanvas.Font.Color = LLegend.FontSubtitleColor;

                    if ((Host.LegendLayer != null))
                    LLegend.FCanvas.Font.GdiCharset = Host.LegendLayer.GdiCharset;

                // When the legend has no canvas yet, a temporary Graphics is attached only for
                // text measurement and detached in the finally block.
                var release_suppressor_1 = false;
                if ((!LLegend.FCanvas.AssignedCanvas))
                {
                    LLegend.FCanvas.Canvas = LLegend.CreateGraphics();
                    release_suppressor_1 = true;
                }
                try 
                {
                // For example, a 16-pixel symbol and a 14-pixel caption give max(16, 14) + 1 = 17.
                LegendHeight = System.Math.Max((int)(LegendHeight), (int)(
                    LLegend.FCanvas.TextHeight(LegendText)
                    )) + 1;
                    
                }
                finally 
                {
                    // Shield is true, so the canvas is detached only when this method attached it.
                    if ((release_suppressor_1 == Shield))
                        LLegend.FCanvas.Canvas = null;
                }
                } while(false);
           
       }
             
    /// <summary>
    /// Paints the symbol and the caption starting at left and top, limited to clipRect. It relies
    /// on Metafile, LegendText and LegendHeight from MeasureLegend.
    /// </summary>
    public void DrawLegend([In] int left, [In] int top, [In] System.Drawing.Rectangle clipRect)
       {
           Elrevia.Vcl.TBitmap LBitmap = default(Elrevia.Vcl.TBitmap);
           var x = default(int);
           int y = 0;
           
           
           var LLegend = Host.Legend;
           
           LLegend.FCanvas.Font.Assign(LLegend.FontSubtitle);
           LLegend.FCanvas.Font.Color = LLegend.FontSubtitleColor;

            if ((Host.LegendLayer != null))
                LLegend.FCanvas.Font.GdiCharset = Host.LegendLayer.GdiCharset;

            x = left;
            // The symbol is drawn only if a metafile exists with a non-zero handle. Otherwise the
            // caption starts at left.
            if ((Metafile != null) && Elrevia.Vcl.THandleHelper.op_Inequality(Metafile.Handle, 0L))
            {
                // Centers the symbol vertically with integer division. For example, top 100,
                // LegendHeight 21 and symbol height 16 give y = 100 + 5 / 2 = 102.
                y = (int)(top + ((LegendHeight - Metafile.Height) / 2));

                    // Canvas handle calls are made with clipRect and then with the symbol
                    // rectangle, before the region test below.
                    GdiInterop.GdiNative.TwhPYXgtcO(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), System.IntPtr.Zero);
                    GdiInterop.GdiNative.aow(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), clipRect.Left, clipRect.Top, clipRect.Right, clipRect.Bottom);
                    GdiInterop.GdiNative.aow(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), x, y, x + Metafile.Width, y + Metafile.Height);

                Elrevia.Vcl.TRect r;
                // When the test returns NullRegion, the method exits before the caption is drawn
                // as well.
                if (GdiInterop.GdiNative.yufnhHIuZg(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), out r) == NullRegion)
                    return;

                    // The canvas stays locked for the whole symbol drawing and is unlocked in the
                    // finally block even if drawing throws.
                    LLegend.FCanvas.Lock();
                    try 
                    {
                        // When the legend's xuwOKbfuV flag is set, the metafile is drawn directly.
                        // Otherwise it goes through a bitmap.
                        if (LLegend.xuwOKbfuV)
                            LLegend.FCanvas.Draw(x, y, (Elrevia.Vcl.TGraphic)Metafile);
                        else
                        {
                                // The bitmap is filled with the legend's BackColor before the
                                // metafile is drawn on it. It is then marked transparent with that
                                // same color, so the fill does not show on the legend canvas.
                                try {
                                    LBitmap = new Elrevia.Vcl.TBitmap();
                                    LBitmap.Width = Metafile.Width;
                                    LBitmap.Height = Metafile.Height;
                                    LBitmap.Canvas.Brush.Color = (Elrevia.Vcl.TColor)(System.Drawing.ColorTranslator.ToWin32(Host.Legend.BackColor));
                                    LBitmap.Canvas.FillRect(LBitmap.Canvas.ClipRect);
                                    LBitmap.Canvas.Draw(0, 0, Metafile);
                                    LBitmap.TransparentMode = Elrevia.Vcl.TTransparentMode.tmFixed;
                                    LBitmap.TransparentColor = (Elrevia.Vcl.TColor)Elrevia.Vcl.Units.Graphics.ColorToRGB((Elrevia.Vcl.TColor)(System.Drawing.ColorTranslator.ToWin32(Host.Legend.BackColor)));
                                    LBitmap.Transparent = true;

                                    LLegend.FCanvas.Draw(x, y, (Elrevia.Vcl.TGraphic)LBitmap);

                                }
                                finally {
    // The bitmap is released through FreeObject in finally, even if a draw call throws.
    object LBitmapObject = LBitmap;
    LorlaRel.NDK.Units.GisDefs.FreeObject(ref LBitmapObject);
    LBitmap = LBitmapObject as Elrevia.Vcl.TBitmap;
                }

                        }
                    }
                    finally 
                    {
                        LLegend.FCanvas.Unlock();
                    }
                
                // The caption starts after the symbol plus the gap from CaptionGap(). With no symbol it
                // starts at left.
                x = x + Metafile.Width + LLegend.CaptionGap();
            }
            
            // Centers the caption in the row the same way as the symbol, using its own text
            // height.
            y = top + ((LegendHeight - LLegend.FCanvas.TextHeight(LegendText)) / 2);
            
            // The caption font and color are assigned again after the symbol drawing.
            LLegend.FCanvas.Font.Assign(LLegend.FontSubtitle);
            LLegend.FCanvas.Font.Color = LLegend.FontSubtitleColor;

            if ((Host.LegendLayer != null))
                LLegend.FCanvas.Font.GdiCharset = Host.LegendLayer.GdiCharset;


                    // Only the clipRect handle calls are repeated for the caption; the symbol
                    // rectangle call is not.
                    GdiInterop.GdiNative.TwhPYXgtcO(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), System.IntPtr.Zero);
                    GdiInterop.GdiNative.aow(Elrevia.Vcl.THandleHelper.op_Implicit((int)(System.IntPtr)LLegend.FCanvas.Handle), clipRect.Left, clipRect.Top, clipRect.Right, clipRect.Bottom);
            // A clear brush keeps TextOut from filling a background box behind the caption. The
            // brush is set back to solid afterwards.
            LLegend.FCanvas.Brush.Style = LorlaRel.NDK.TGIS_BrushStyle.gisBsClear;
            LLegend.FCanvas.TextOut(x, y, LegendText);
            LLegend.FCanvas.Brush.Style = LorlaRel.NDK.TGIS_BrushStyle.gisBsSolid;

       }
         
    /// <summary>
    /// Hidden from the designer. It reports the last LegendHeight, which is 0 before a successful
    /// MeasureLegend or when the entry is out of range.
    /// </summary>
    [global::System.ComponentModel.Browsable(false)]
    public int Height
      {
        get
           {
        return LegendHeight;
           }
      }
  
    /// <summary>
    /// Frees the object through TObjectHelper. This and the class-reference methods below pass
    /// straight through to TObjectHelper.
    /// </summary>
    public void FreeInstance()
       {
        Elrevia.Delphi.TObjectHelper.Free(this);
       }

    [return: global::Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef GetClassType()
       {
           return Elrevia.Delphi.TObjectHelper.ClassType(this);
       }

    /// <summary>
    /// The static helpers take a LegendClassRef, so callers can query type information without an
    /// instance.
    /// </summary>
    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static string GetClassName(LegendModel.LegendRenderer.LegendClassRef classRef)
       {
           return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static bool IsClassNamed(LegendModel.LegendRenderer.LegendClassRef classRef, [In] string name)
       {
           return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    [return: global::Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef GetClassParent(LegendModel.LegendRenderer.LegendClassRef classRef)
       {
           return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static global::System.Type GetClassInfo(LegendModel.LegendRenderer.LegendClassRef classRef)
       {
           return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static bool InheritsFromClass(LegendModel.LegendRenderer.LegendClassRef classRef, Elrevia.Delphi.ClassRef parent)
       {
           return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static global::System.Reflection.MemberInfo GetMethodAddress(LegendModel.LegendRenderer.LegendClassRef classRef, [In] string name)
       {
           return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
       }

    [global::Elrevia.Delphi.TMethod((uint)(4))]
    public static string GetMethodName(LegendModel.LegendRenderer.LegendClassRef classRef, global::System.Reflection.MemberInfo member)
       {
           return Elrevia.Delphi.TObjectHelper.MethodName(classRef, member);
       }


    /// <summary>
    /// Looks up a field by name on this instance through TObjectHelper.
    /// </summary>
    public object GetFieldAddress([In] string name)
       {
           return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
       }
          
    /// <summary>
    /// Routes a message object to this instance through TObjectHelper's Dispatch.
    /// </summary>
    public void DispatchMessage(ref object message)
       {
           Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
       }


      /// <summary>
      /// Rebuilds the shared sample geometry only when the sample size has changed or FRebuildSample is
      /// set.
      /// </summary>
      private static void PrepareSampleShapes([In] LegendModel.LegendRenderer renderer)
       {
           LorlaRel.NDK.TGIS_Shape LShape;
           int LWidth;
           int LHeight;

           // Width and height come from the legend's sample size settings and are compared against
           // the shared viewer metafile.
           var LLegend = renderer.Host.Legend;
           LWidth = LLegend.SampleWidth();
           LHeight = LLegend.SampleHeight();

           var LMetafile =
               LLegend.SampleViewer.Metafile;
           
           if (((LMetafile.Width != LWidth) || (LMetafile.Height != LHeight)) || (LLegend.FRebuildSample))
               {
                   LMetafile.Width = LWidth;
                   LMetafile.Height = LHeight;

                   LLegend.SampleViewer.Canvas.Font.PixelsPerInch = LLegend.FCanvas.Font.PixelsPerInch;

                   // Sample layer 1 becomes a two-point line from (-W, -H) to (W, H). Each shape
                   // is reset and locked on its extent while its points are added.
                   var LGISLayerVector = LLegend.SampleViewer.Items[1] as LorlaRel.NDK.TGIS_LayerVector;
                   LShape = LGISLayerVector.GetShape(1);
                   LShape.Reset();
                   LShape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockExtent);
                   LShape.AddPart();
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(-LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(LWidth), (double)(LHeight)));
                   LShape.Unlock();

                   // Sample layer 2 gets four points, (-W,-H), (W,H), (W,-H), (-W,-H); the first
                   // point is repeated at the end.
                   LGISLayerVector = LLegend.SampleViewer.Items[2] as LorlaRel.NDK.TGIS_LayerVector;
                   LShape = LGISLayerVector.GetShape(1);
                   LShape.Reset();
                   LShape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockExtent);
                   LShape.AddPart();
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(-LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(LWidth), (double)(LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(LWidth), (double)(-LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(-LHeight)));
                   LShape.Unlock();

                   // Sample layer 3 gets a five-point rectangle running through all four corners
                   // and back to the start.
                   LGISLayerVector = LLegend.SampleViewer.Items[3] as LorlaRel.NDK.TGIS_LayerVector;
                   LShape = LGISLayerVector.GetShape(1);
                   LShape.Reset();
                   LShape.Lock(LorlaRel.NDK.TGIS_Lock.gisLockExtent);
                   LShape.AddPart();
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(-LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(LWidth), (double)(LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(LWidth), (double)(-LHeight)));
                   LShape.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint((double)(-LWidth), (double)(-LHeight)));
                   LShape.Unlock();

                   // After fitting the full extent and centering on (0, 0), zoom is multiplied by
                   // 20000.
                   LLegend.SampleViewer.FullExtent();
                   LLegend.SampleViewer.CenterPtg = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
                   LLegend.SampleViewer.Zoom = LLegend.SampleViewer.Zoom * 20000;
               }
       }

      /// <summary>
      /// Sets up the active sample layer from the vector layer's parameter section at ParamIndex.
      /// It clears everything that could hide the sample or add map labels, then applies
      /// render-mode, chart and label-only settings.
      /// </summary>
      private static void ApplyVectorParams([In] LegendModel.LegendRenderer renderer, [In] ref LayerRecords2.LayerRecord record)
       {
           record.Layer
                  .Params.Assign(
                                 renderer.Host.Layer.ParamsList[renderer.ParamIndex]);
                  
                  // The query, zoom and scale limits are cleared, with maximums near double's
                  // largest value, so the sample is drawn whatever the main map's view.
                  record.Layer
                  .Params.Query = "";
               record.Layer
                  .Params.MinZoom = 0;
               record.Layer
                  .Params.MinScale = 0;
               record.Layer
                  .Params.MaxZoom = 1.7e308;
               record.Layer
                  .Params.MaxScale = 1.7e308;
         record.Layer
                  .Params.Labels.Field = "";
            record.Layer
                  .Params.Labels.Value = "";
            record.Layer
                  .Params.Labels.Allocator = false;
            // For render modes, a temporary section seeded from the current parameters is filled
            // by LegendInfo, applied back to the layer and freed. The caption is then taken from
            // the result.
            if ((renderer.RenderMode != (int)(0)))
                  {
                record.UinnsNh0Z = new LorlaRel.NDK.TGIS_ParamsSectionVector();
                      record.UinnsNh0Z.Assign(record.Layer.Params);

                      record.Layer.LegendInfo(renderer.RenderMode, record.UinnsNh0Z);
                      record.Layer.Params.Assign(record.UinnsNh0Z);
                record.UinnsNh0Z.Free();
                renderer.LegendText = record.Layer.Params.Legend;
                  }
            
            if ((renderer.ChartIndex != (int)(0)))
            {
                var LLength = 0;
                
                // The last entry of the shared chart color table is set to the legend background
                // color.
                LorlaRel.NDK.Units.GisChart.ChartColorTable[LorlaRel.NDK.Units.GisChart.ChartColorTable.Length - 1] = (Elrevia.Vcl.TColor)System.Drawing.ColorTranslator.ToWin32(renderer.Host.Legend.BackColor);
                var i = default(int);
                int n = 0;
                string p = record.Layer.Params.Chart.Legend;
                // Without a render mode, the caption is taken from the chart legend string split
                // on ':'. Characters are passed through bdz and appended until the separator that
                // ends segment number ChartIndex.
                if ((renderer.RenderMode == (int)(0)))
                {
                    renderer.LegendText = "";
                    i = (int)(1);
                    LLength = ((p == null) ? ((int)(0)) : (p.Length));
                    if ((LLength >= i))
                    {
                        // Raising the length by one lets i run from 1 through p.Length inclusive,
                        // using 1-based positions read as p[i - 1].
                        LLength = LLength + 1;
                        do {
                                // For p = "A:B:C" and ChartIndex 1, 'A' is collected and reset at
                                // the first ':'. 'B' is collected, and the loop breaks at the
                                // second ':' with the caption "B". An index past the last segment
                                // leaves the last segment.
                                if ((p[i - ((int)(1))] == ':'))
                                    {
                                        if ((n == renderer.ChartIndex))
                                            break;
                                        else
                                            renderer.LegendText = "";

                                        n += 1;
                                    }
                                    else
                                        renderer.LegendText += (global::Elrevia.Delphi.Units.System.bdz(p[i - ((int)(1))]));
                                i += 1;
                        } while(!(i == LLength));
                    }
                }

                // The render chart string is built from decoded fragments over 8 passes (i from 1
                // to 8). An extra fragment is inserted on the pass where i equals ChartIndex - 1,
                // so only ChartIndex values 2 through 9 get it.
                p = TextHelpers.DecodeBase64Unicode("OgA6AA==");
                i = (int)(1);
                do {
                    if ((renderer.ChartIndex - 1) == i)
                        p = p + TextHelpers.DecodeBase64Unicode("MgA=");

                    p = p + TextHelpers.DecodeBase64Unicode("OgA=");
                    i += 1;
                } while(!(i == (int)(9)));

                record.Layer.Params.Marker.Size = 0;
                // Pie charts get one more fragment appended. The marker size was set to 0 above,
                // so only the chart is drawn.
                if (record.Layer.Params.Chart.Style == LorlaRel.NDK.TGIS_ChartStyle.gisChartStylePie)
                    record.Layer.Params.Render.Chart = p + TextHelpers.DecodeBase64Unicode("MQA=");
                else
                    record.Layer.Params.Render.Chart = p;

                // Only this exact Chart.Size value is replaced, with minus (SampleHeight - 2). For
                // example, a sample height of 20 gives -18.
                if (record.Layer.Params.Chart.Size == (int)(-268435455))
                    record.Layer.Params.Chart.Size = -(renderer.Host.Legend.SampleHeight()-2);


            }
            else
            {
                // With no chart index the chart size is set to 0, so no chart appears in the
                // sample.
                record.Layer.Params.Chart.Size = 0;
            }
            
            // Type 5 draws only a label: line, area, marker and chart widths are all set to 0. The
            // label is centered, follow alignment is changed to single with no frame, and the
            // label text is set to the default legend text resource.
            if (renderer.LegendType == (int)(5))
            {
                


                var ZZParams = record.Layer.Params;
                    ZZParams.Line.Width = 0;
                    ZZParams.Line.OutlineWidth = 0;
                    ZZParams.Area.Pattern = LorlaRel.NDK.TGIS_BrushStyle.gisBsClear;
                    ZZParams.Area.OutlineWidth = 0;
                    ZZParams.Labels.Position = LorlaRel.NDK.TGIS_LabelPositions.gisLabelPositionMiddleCenter;
                    ZZParams.Marker.Size = 0;
                    ZZParams.Marker.OutlineWidth = 0;
                    ZZParams.Chart.Size = 0;
                    if (ZZParams.Labels.Alignment == LorlaRel.NDK.TGIS_LabelAlignment.gisLabelAlignmentFollow)
                    {
                        ZZParams.Labels.Alignment = LorlaRel.NDK.TGIS_LabelAlignment.gisLabelAlignmentSingle;
                        ZZParams.Labels.Pattern = LorlaRel.NDK.TGIS_BrushStyle.gisBsClear;
                        ZZParams.Labels.OutlineWidth = 0;
                    }
                    ZZParams.Labels.Value = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TEXT_DEFAULTLABEL;
            }
        }
             
      /// <summary>
      /// Sets up the sample for a grid image. It copies the layer's main Params, clears the same
      /// limits as the vector path, then takes the color and caption from the altitude zone at
      /// ParamIndex.
      /// </summary>
      private static void ApplyGridParams([In] LegendModel.LegendRenderer renderer, [In] ref LayerRecords2.LayerRecord record)
       {
           record.Layer.Params.Assign(renderer.Host.Layer.Params);
           record.Layer.Params.Query = "";
               record.Layer.Params.MinZoom = 0;
               record.Layer.Params.MinScale = 0;
               record.Layer.Params.MaxZoom = 1.7e308;
               record.Layer.Params.MaxScale = 1.7e308;
         record.Layer.Params.Labels.Field = "";
            record.Layer.Params.Labels.Value = "";
            record.Layer.Params.Labels.Allocator = false;

            LorlaRel.NDK.TGIS_Tokenizer LTokenizer;
            // The zone string is read from AltitudeMapZones at ParamIndex on the host layer
            // treated as a pixel layer.
            string LZone = (renderer.Host.Layer as LorlaRel.NDK.TGIS_LayerPixel).Params.Pixel.AltitudeMapZones.get_Strings(renderer.ParamIndex);

                      LTokenizer = new LorlaRel.NDK.TGIS_Tokenizer();
                      try {
                      // Splits the zone on commas, with '"' as the quote character.
                      LTokenizer.ExecuteEx(LZone, ',', '"');
                      // For a zone "a,b,c,d", token c sets the area color through ParamColor, with
                      // 16777215 as the fallback, and token d becomes the caption. With three
                      // tokens the caption is empty, and with two tokens the area color is left as
                      // copied.
                      if (LTokenizer.Result.Count > (int)(2))
                          record.Layer.Params.Area.Color = System.Drawing.ColorTranslator.FromWin32((int)((LorlaRel.NDK.Units.GisParams.ParamColor(LTokenizer.Result.get_Strings(2), (Elrevia.Vcl.TColor)16777215))));

                      if (LTokenizer.Result.Count > (int)(3))
                          renderer.LegendText = LTokenizer.Result.get_Strings(3);
                      else
                          renderer.LegendText = "";
                      }finally {
                      LTokenizer.Free();
                      }
       }

      /// <summary>
      /// Turns off all four sample layers and turns on the one chosen by LegendType. It applies the
      /// host's parameters, draws the viewer and loads the result into Metafile.
      /// </summary>
      private static void RenderSample([In] LegendModel.LegendRenderer renderer, [In] ref LayerRecords2.LayerRecord record)
       {
           record.Layer = renderer.Host.Legend.SampleViewer.Items[0] as LorlaRel.NDK.TGIS_LayerVector;
           record.Layer.Active = false;
           record.Layer = renderer.Host.Legend.SampleViewer.Items[1] as LorlaRel.NDK.TGIS_LayerVector;
           record.Layer.Active = false;
           record.Layer = renderer.Host.Legend.SampleViewer.Items[2] as LorlaRel.NDK.TGIS_LayerVector;
           record.Layer.Active = false;
           record.Layer = renderer.Host.Legend.SampleViewer.Items[3] as LorlaRel.NDK.TGIS_LayerVector;
           record.Layer.Active = false;

           // Type 0 uses the rectangle layer 3, type 2 the line layer 1 and type 3 layer 2. Every
           // other value, including 1, 4 and 5, uses layer 0, which PrepareSampleShapes does not
           // reshape.
           switch (renderer.LegendType)
                   {
               case 0:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[3] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               case 1:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[0] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               case 2:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[1] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               case 3:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[2] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               case 4:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[0] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               case 5:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[0] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               default:
                   record.Layer = renderer.Host.Legend.SampleViewer.Items[0] as LorlaRel.NDK.TGIS_LayerVector;
                   break;
               }
           
           record.Layer.Active = true;

            // Only vector layers and pixel layers that are grid images get parameters. Any other
            // layer draws the sample layer with its current settings.
            if (renderer.Host.Layer is LorlaRel.NDK.TGIS_LayerVector)
                ApplyVectorParams(renderer, ref record);
            else if ((renderer.Host.Layer is LorlaRel.NDK.TGIS_LayerPixel) && ((renderer.Host.Layer as LorlaRel.NDK.TGIS_LayerPixel).IsGridImage))
                ApplyGridParams(renderer, ref record);


            // Matching the pixels-per-inch and background color of the legend canvas keeps sample
            // sizes and backgrounds consistent with the legend.
            renderer.Host.Legend.SampleViewer.Canvas.Font.PixelsPerInch = renderer.Host.Legend.FCanvas.Font.PixelsPerInch;


            renderer.Host.Legend.SampleViewer.BackColor = renderer.Host.Legend.BackColor;
            renderer.Host.Legend.SampleViewer.Draw();

            // The viewer's metafile is loaded into this renderer's own Metafile and marked
            // transparent for drawing on the legend.
            renderer.Metafile.Assign(renderer.Host.Legend.SampleViewer.Metafile);
            renderer.Metafile.Transparent = true;
            
       }

#region DelphiClassPerPascalType
  /// <summary>
  /// Class reference for LegendRenderer. It lets callers create renderers and query type
  /// information through one shared instance.
  /// </summary>
  [CLSCompliant(false), ComVisible(false)]
  public class LegendClassRef : Elrevia.Delphi.ClassRef
  {
    public static LegendClassRef Instance = new LegendModel.LegendRenderer.LegendClassRef();

    /// <summary>
    /// Records LegendRenderer's type handle as the instance type.
    /// </summary>
    public LegendClassRef() 
    {
      FInstanceTypeHandle = typeof(LegendModel.LegendRenderer).TypeHandle;
    }

    /// <summary>
    /// Creates a renderer, which also measures itself in its constructor.
    /// </summary>
    public virtual object CreateInstance([In] GisLegendControls.LegendLayerItem parent, [In] int paramsIndex, [In] int render, [In] int chart, [In] int type)
    {
        return new LegendModel.LegendRenderer(parent, paramsIndex, render, chart, type);
    }

    /// <summary>
    /// Runs LegendRenderer's static constructor, and with it the GisControlLegend initialization,
    /// before the class reference is used.
    /// </summary>
    static LegendClassRef()
    {
           System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LegendRenderer).TypeHandle);
    }
  }
  #endregion


    }



}
