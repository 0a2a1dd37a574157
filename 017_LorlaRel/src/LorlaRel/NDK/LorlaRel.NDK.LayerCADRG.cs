/*
 * Reads CADRG data through a TGIS_FileCADRGDecoder, which is built either from the layer's Path or
 * from an external frame-reading handler. Each decoder sublayer or boundary record is wrapped in a
 * CadrgPixelLayer sheet held in SheetList. The layer extent is the union of the sheet extents, and
 * the sheets are sorted with GisLayerCADRG.CompareScale. Locate, GetGrid, GetBitmapInternal and
 * Paint give each sheet the layer's viewer and Params, then pass the call to every sheet that
 * overlaps the viewer's visible extent. LoadSheets must run before those methods, because they use
 * SheetList, and GetBitmapInternal also reads Decoder, without a null check. Setting OnReadFrame
 * before loading switches the decoder source, and DoReload rebuilds the sheets only while both the
 * handler and the decoder exist.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Linq;
    using System.Text;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Text;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;
    using System.IO; 

    using LorlaRel.NDK;
    using LorlaRel.NDK.Units;
    using CadrgPixelLayers;

    #region TGIS_LayerCADRG

    /// <summary>
    /// Layer for reading Compressed ARC Digitized Raster Graphics files.
    /// </summary>
    public class TGIS_LayerCADRG : TGIS_LayerPixel
    {
        #region classes and enums

        /// <summary>
        /// Inner class for self registration in the engine for raster layers.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class CadrgLayerFactory
              : TGIS_LayerPixel.PixelLayerFactoryBase
        {
            /// <summary>
            /// Inner class used for creating the layer instance in engine for Raster Layers.
            /// </summary>
            /// <returns>
            /// Reference to newly created layer.
            /// </returns>
            public override Object CreateInstance()
            {
                // Each call returns a new, unloaded layer.
                return new TGIS_LayerCADRG();
            }
            #pragma warning disable 1591
            #region INTERNAL

            /// <summary>
            /// The `new` modifier hides the base factory's Instance, so this singleton is the one
            /// reached through CadrgLayerFactory.
            /// </summary>
            public static new CadrgLayerFactory Instance = new CadrgLayerFactory();

            static CadrgLayerFactory()
            {
                // Runs TGIS_LayerCADRG's static constructor, which in turn runs GisLayerCADRG's,
                // so first use of the factory sets up the whole chain.
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerCADRG).TypeHandle);
            }

            /// <summary>
            /// Default constructor.
            /// </summary>
            public CadrgLayerFactory()
            {
                // Links this factory to the created type and to the pixel-layer base factory as
                // its parent.
                FInstanceTypeHandle = typeof(TGIS_LayerCADRG).TypeHandle;
                FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance;
            }

			#endregion //INTERNAL
			#pragma warning restore 1591

        }

        

        #endregion //classes and enums

        #region internal protected

        /// <summary>
        /// When non-null at LoadSheets, frames come from this handler instead of Path; DoReload
        /// also does nothing while it is null.
        /// </summary>
        internal TGIS_FileCADRG_ReadFrameEvent ReadFrameHandler = null;

        /// <summary>
        /// Stays null until LoadSheets succeeds; getMapSeries and ReadConfig check for that,
        /// GetBitmapInternal does not.
        /// </summary>
        internal TGIS_FileCADRGDecoder Decoder = null;

        //sublayer map
        internal Elrevia.Vcl.TObjectList SheetList;

        #endregion //internal protected

        #region Constructors

        /// <summary>
        /// Default constructor. Create and initialize TGIS_LayerCADRG object.
        /// </summary>
        public TGIS_LayerCADRG()
        {
            // OR keeps any subtype bits already set while adding the persistent flag.
            FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
        }

        static TGIS_LayerCADRG()
        {
            // Forces GisLayerCADRG's static initialisation before this class is used.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerCADRG).TypeHandle);
        }

        #endregion //Constructors

        #region INTERNALS

        /// <inheritdoc/>
        protected internal override void LoadSheets()
        {

            // Any failure below is replaced by an EGIS_Exception carrying the file-read resource
            // and Path; the original exception is not kept.
            try
            {
                if (ReadFrameHandler == null)
                    Decoder = new TGIS_FileCADRGDecoder(Path);
                else
                    Decoder = new TGIS_FileCADRGDecoder(ReadFrameHandler);

                SheetList = new Elrevia.Vcl.TObjectList();

                CadrgPixelLayer item;
                int i, start, stop;

                // Uses one sheet per BDSubLayersList entry when that list exists, otherwise one
                // per boundary rectangle record. With no records, stop is -1 and the loop never
                // runs.
                if (Decoder.BDSubLayersList != null)
                    stop = Decoder.BDSubLayersList.Count - 1;
                else
                    stop = (Decoder.BoundaryRectangleRecords != null ? Decoder.BoundaryRectangleRecords.Length : 0) - 1;

                // Inverted extent, so the first GisMaxExtent union yields exactly the first
                // sheet's extent; if no sheet is added it stays inverted.
                FExtent.XMin = 1.7e+308;
                FExtent.YMin = 1.7e+308;
                FExtent.XMax = -1.7e+308;
                FExtent.YMax = -1.7e+308;

                start = 0;
                for (i = start; i <= stop; i++)
                {
                    // skip sheets without a numeric scale
                    if(Decoder.BDSubLayersList == null)
                    {
                        // The ScaleOrResolution text, after bej, is padded and cut to exactly 12
                        // characters and then trimmed.
                        String scale_value = Elrevia.Delphi.Units.System.bej(Decoder.BoundaryRectangleRecords[i].ScaleOrResolution, 0, 12).PadRight(12).Substring(0, 12).Trim();
                        // A record whose scale text is empty or does not start with a digit 0–9 is
                        // skipped, but only when stop > 0. A file with a single record keeps it
                        // whatever its text, e.g. stop = 0 with blank text still adds sheet 0.
                        if ((scale_value.Length == 0) || (scale_value[0] < '0') || (scale_value[0] > '9'))
                            if (stop > 0)
                                continue;
                    }

                    // Sheets have no path of their own; the back-reference to this layer plus
                    // SubLayerIndex select the decoder record they draw.
                    item = new CadrgPixelLayer();
                    item.Path = "";
                    item.Layer = this;
                    item.SubLayerIndex = i;
                    // Runs before the sheet's Extent is merged on the next line.
                    item.PrepareBitmapInfo();

                    // Grows the layer extent to cover this sheet, e.g. X ranges 0..10 and 5..20
                    // give 0..20.
                    Extent = GisDefs.GisMaxExtent(this.Extent, item.Extent);

                    SheetList.Add(item);
                }

                // order by scale
                SheetList.Sort(new Elrevia.Vcl.TListSortCompare(GisLayerCADRG.CompareScale));

                UseConfig = false;
                specialImport = true;

                // With a frame handler Path may name no file, and then FAge is left unchanged.
                if (System.IO.File.Exists(Path))
                    FAge = GisDefs.GisFileAge(Path);

                // File information text is decoded from the embedded Base64 Unicode string.
                FFileInfo = TextHelpers.DecodeBase64Unicode("QwBBAEQAUgBHACAALQAgAEMAbwBtAHAAcgBlAHMAcwBlAGQAIABBAFIAQwAgAEQAaQBnAGkAdABpAHoAZQBkACAAUgBhAHMAdABlAHIAIABHAHIAYQBwAGgAaQBjAHMAIAAoAFQATwBDACkADQAKAEMAQQBEAFIARwAgAHMAdQBwAHAAbwByAHQAIAB3AGEAcwAgAHcAcgBpAHQAdABlAG4AIABiAHkAIABUAGkAbQAgAFIAYQBuAGcAZQByACAAZgBvAHIAIAB0AGgAZQAgAEMAYQBuAGEAZABpAGEAbgAgAEQAZQBwAGEAcgB0AG0AZQBuAHQAIABvAGYAIABOAGEAdABpAG8AbgBhAGwAIABEAGUAZgBlAG4AcwBlACAAYQBuAGQAIABpAHMAIABwAHIAbwB2AGkAZABlAGQAIAAnAGEAcwAtAGkAcwAnACAAdwBpAHQAaABvAHUAdAAgAHcAYQByAHIAYQBuAHQAeQAuACAARABOAEQAIABhAHMAcwB1AG0AZQBzACAAbgBvACAAbABpAGEAYgBpAGwAaQB0AHkAIABmAG8AcgAgAGQAYQBtAGEAZwBlAHMAIABvAHIAIABmAGkAbgBhAG4AYwBpAGEAbAAgAGwAbwBzAHMAIABpAG4AYwB1AHIAcgBlAGQAIABpAG4AIAB0AGgAZQAgAHUAcwBlACAAbwBmACAAdABoAGkAcwAgAHMAbwBmAHQAdwBhAHIAZQAuACAA");

            } catch (Exception)
            {
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
        }

        /// <inheritdoc/>
        protected internal override void setGridImage( Boolean _isgrid )
        {
            // Setting the same value again does nothing, including not touching the sheets.
            if (FIsGridImage != _isgrid)
            {

                FIsGridImage = _isgrid;

                if (FIsGridImage)
                {
                    // Grid mode fixes the Z range to 0..255; switching grid mode off leaves MinZ
                    // and MaxZ as they were.
                    FMaxZ = 255;
                    FMinZ = 0;
                }

                int i;

                // Every sheet gets the same flag so all of them render in one mode.
                for (i = 0; i <= SheetList.Count - 1; i++)
                    (SheetList[i] as CadrgPixelLayer).IsGridImage = _isgrid;
            }
        }

        /// <summary>
        /// Get Map Series structure for CADRG layer to check TOC codes for map series.
        /// </summary>
        protected internal TGIS_FileCADRG_MapSeries getMapSeries()
        {
            // Returns null before LoadSheets has created the decoder.
            if (Decoder != null)
                return (Decoder.MapSeriesCadrg);
            else
                return null;
        }
        #endregion //INTERNALS

        #region ALL PLATFORMS

        // <inheritdoc from="T:LorlaRel.NDK.TGIS_LayerPixel"/>
        public override void Dispose()
        {
            // The Disposed_ guard makes a second call a no-op.
            if (!Disposed_ )
            {
            
               // FreeObject takes an object by ref, so each field goes through an object local,
               // and whatever FreeObject leaves is cast back into the field.
               object decoder = Decoder;
               GisDefs.FreeObject(ref decoder);
               Decoder = decoder as TGIS_FileCADRGDecoder ;

               object sheets = SheetList;
               GisDefs.FreeObject(ref sheets);
               SheetList = sheets as Elrevia.Vcl.TObjectList;

               // The base class is disposed after this layer's own decoder and sheet list.
               base.Dispose();
               Disposed_ = true  ;
            }
        }

        // <inheritdoc from="T:LorlaRel.NDK.TGIS_Layer"/>
        public override void ReadConfig()
        {
            // Base settings are read first, then the transparent color is overridden from the
            // decoder when one exists.
            base.ReadConfig();

            if (Decoder != null)
            {
                internalTransparentColor.rgbBlue = Decoder.TransparentBlue;
                internalTransparentColor.rgbGreen = Decoder.TransparentGreen;
                internalTransparentColor.rgbRed = Decoder.TransparentRed;
                // Reserved is set to 255 whatever the decoder holds.
                internalTransparentColor.rgbReserved = 255;

                CadrgPixelLayer sublayer;

                int i;

                // The same color value is assigned to every sheet so they all treat the same
                // pixels as transparent.
                for (i = 0; i <= SheetList.Count - 1; i++)
                {
                    sublayer = (SheetList[i] as CadrgPixelLayer);
                    sublayer.internalTransparentColor = internalTransparentColor;
                }
            }
        }

        /// <inheritdoc/>
        public override Boolean Locate(
            TGIS_Point _ptg,
            ref TGIS_RGBTriple _rgbMapped,
            ref Double[] _nativesVals,
            ref Boolean _transparency
        )
        {
            CadrgPixelLayer sublayer;

            bool result;

            int i, start, stop;

            // Stays false when the point is outside the layer extent, during an incremental paint
            // the layer does not take part in, or when no sheet overlaps the visible extent.
            result = false;

            if ( ( _ptg.X < Extent.XMin ) || ( _ptg.X > Extent.XMax ) ||
               ( _ptg.Y < Extent.YMin ) || ( _ptg.Y > Extent.YMax ) )
                return result;

            if (Viewer.InIncrementalPaint && (!IncrementalPaint))
                return result;

            start = 0;
            stop = SheetList.Count - 1;


            // Every overlapping sheet is queried in order, so the result and the ref outputs come
            // from the last one called. With sheets A (hit) then B (miss), the result is B's
            // false.
            for (i = start; i <= stop; i++)
            {

                sublayer = SheetList[i] as CadrgPixelLayer;

                sublayer.FViewer = this.Viewer;

                // Sheets are filtered by the viewer's visible extent, not by the point being
                // located.
                if (GisDefs.GisIsCommonExtent(Viewer.VisibleExtent, sublayer.Extent))
                {
                    // Copies the layer's Params so the sheet uses the parent's display settings.
                    sublayer.Params.Assign(Params);

                    result = sublayer.Locate(_ptg, ref _rgbMapped, ref _nativesVals, ref _transparency);
                }
            }

            return result;
        }

        /// <summary>
        /// Read a grid values.
        /// </summary>
        /// <param name="_extent">
        /// read gird from specified extent
        /// </param>
        /// <param name="_grid">
        /// preallocated grid buffer (x,y)
        /// </param>
        /// <returns>
        /// True if success
        /// </returns>
        public override Boolean GetGrid(TGIS_Extent _extent, float[][] _grid)
        {
            CadrgPixelLayer sublayer;
            Int32 I;
            Boolean result;
            Boolean result2;

            result = false;

            for (I = 0; I <= SheetList.Count - 1; I++)
            {
                sublayer = SheetList[I] as CadrgPixelLayer;

                sublayer.FViewer = this.Viewer;

                if (GisDefs.GisIsCommonExtent(Viewer.VisibleExtent, sublayer.Extent))
                {
                    sublayer.Params.Assign(Params);
                    // The call is made before the OR, so every overlapping sheet writes into _grid
                    // even after one has succeeded.
                    result2 = sublayer.GetGrid(_extent, _grid);


                    // True if at least one overlapping sheet returned true.
                    result = result || result2;
                }
            }

            return result;
        }

        /// <inheritdoc/>
        public override Boolean GetBitmapInternal( TGIS_Extent _extent, Elrevia.Vcl.TBitmap _bitmap)
        {
            int xb, yb;

            CadrgPixelLayer sublayer;
            Int32 I;
            Boolean result;
            Boolean result2;

            result = false;

            // fill the whole bitmap with the transparent color
            IntPtr scan0;
            // Pre-fills each row in B, G, R byte order at 3 bytes per pixel, which expects a
            // 24-bit bitmap. A width of 4 writes bytes 0..11 of each row.
            for (yb = 0; yb <= _bitmap.Height - 1; yb++)
            {
                scan0 = _bitmap[yb];
                xb = 0;

                for (int x = 0; x <= _bitmap.Width - 1; x++)
                {
                    Marshal.WriteByte(scan0, xb, Decoder.TransparentBlue);
                    Marshal.WriteByte(scan0, xb + 1, Decoder.TransparentGreen);
                    Marshal.WriteByte(scan0, xb + 2, Decoder.TransparentRed);

                    xb += 3;
                }
            }

            // Sheets draw in SheetList order (sorted by scale) onto the same bitmap.
            for (I = 0; I <= SheetList.Count - 1; I++)
            {
                sublayer = SheetList[I] as CadrgPixelLayer;

                sublayer.FViewer = this.Viewer;

                if (GisDefs.GisIsCommonExtent(Viewer.VisibleExtent, sublayer.Extent))
                {
                    sublayer.Params.Assign(Params);
                    result2 = sublayer.GetBitmapInternal(_extent, _bitmap);

                    // Like GetGrid, every overlapping sheet draws, and the result is true if any
                    // sheet returned true.
                    result = result || result2;
                }
            }

            return result;
        }

        /// <inheritdoc/>
        public override void Paint()
        {
            CadrgPixelLayer sublayer;

            int i;

            for (i = 0; i <= SheetList.Count - 1; i++)
            {
                sublayer = SheetList[i] as CadrgPixelLayer;

                sublayer.FViewer = this.Viewer;

                // A sheet without a CurrentMap counts as enabled; one whose map is disabled is
                // never painted.
                if ((sublayer.CurrentMap == null) || (sublayer.CurrentMap.Enabled))
                    if (GisDefs.GisIsCommonExtent(Viewer.VisibleExtent, sublayer.Extent))
                    {
                        sublayer.Params.Assign(Params);
                        (sublayer as TGIS_LayerPixel).Paint();
                    }
            }
        }

        /// <summary>
        /// Reload the CADRG data delivered by the external read frame event
        /// and rebuild the sublayers.
        /// </summary>
        public void DoReload()
        {

            // Only handler-driven layers with a loaded decoder reload; otherwise the call does
            // nothing.
            if ((ReadFrameHandler != null) && (Decoder != null))
            {

                FExtent.XMin = 1.7e+308;
                FExtent.YMin = 1.7e+308;
                FExtent.XMax = -1.7e+308;
                FExtent.YMax = -1.7e+308;

                // The decoder reloads before the sheets are cleared and rebuilt from its new
                // state.
                Decoder.DoReload();

                // free sublayers
                SheetList.Clear();

                CadrgPixelLayer item;
                int i, start, stop;

                // Unlike LoadSheets, this uses BDSubLayersList directly, with no boundary-record
                // fallback and no scale-text filter.
                stop = Decoder.BDSubLayersList.Count - 1;

                start = 0;
                for (i = start; i <= stop; i++)
                {
                    item = new CadrgPixelLayer();
                    item.Path = "";
                    item.Layer = this;
                    item.SubLayerIndex = i;
                    item.PrepareBitmapInfo();
                    // The extent was reset above, so it becomes the union of the rebuilt sheets
                    // only.
                    Extent = GisDefs.GisMaxExtent(this.Extent, item.Extent);
                    SheetList.Add(item);
                }

                // order by scale
                SheetList.Sort(new Elrevia.Vcl.TListSortCompare(GisLayerCADRG.CompareScale));
            }
               
        }

        /// <summary>
        /// Map series of the CADRG layer.
        /// </summary>
        [Browsable(false)]
        public TGIS_FileCADRG_MapSeries MapSeries
        {
            get
            {
                // Null until LoadSheets has created the decoder.
                return getMapSeries();
            }
        }

        /// <summary>
        /// Returns the handler used for reading frames from an external source.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public TGIS_FileCADRG_ReadFrameEvent get_OnReadFrame()
        {
            // Synchronized on the instance, like the setter and the event accessors.
            return ReadFrameHandler;
        }

        /// <summary>
        /// Sets the handler used for reading frames from an external source.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void set_OnReadFrame(TGIS_FileCADRG_ReadFrameEvent Value)
        {
            // Takes effect at the next LoadSheets; the decoder that already exists is not rebuilt.
            ReadFrameHandler = Value;
        }

        /// <summary>
        /// Event handler for reading frames from an external source.
        /// </summary>
        [Browsable(false)]
        public event TGIS_FileCADRG_ReadFrameEvent OnReadFrame
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                // Adding replaces any existing handler, so only one handler is kept; they are not
                // combined.
                set_OnReadFrame(value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // Clears the handler only when the one being removed is the current one; removing
                // any other leaves it in place.
                if (get_OnReadFrame() == value)
                    set_OnReadFrame(null);
            }
        }

        #endregion //ALL PLATFORMS

    }
    #endregion //TGIS_LayerCADRG
} // namespace
