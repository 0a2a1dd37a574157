namespace LorlaRel.NDK
{
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    // The pixel layer's line readers, the part of the file a draw reads, and the import of
    // another pixel layer (the legend form's preview).
    public partial class TGIS_LayerPixel
    {
        /// <summary>Number of raster rows a draw reads at once.</summary>
        protected internal int rowsNr = 1;
        /// <summary>Hill shading of grid lines, and the last line shaded (-1: none yet).</summary>
        protected internal bool shadowOn;
        protected internal int shadowLine = -1;

        /// <summary>
        ///   Reads _bytes bytes of line _linenr from byte _start into _buffer at _offset, as 24-bit
        ///   pixels; returns the bytes read. The layer without a file has none.
        /// </summary>
        protected internal virtual int ReadLineBytes(ref byte[] _buffer, [In] int _offset, [In] int _linenr, [In] int _start, [In] int _bytes)
        {
            return 0;
        }

        /// <summary>As ReadLineBytes, for the grid layers: the line's values rendered to pixels.</summary>
        protected internal virtual int getGridLine(ref byte[] _buffer, [In] int _offset, [In] int _linenr, [In] int _start, [In] int _bytes)
        {
            return ReadLineBytes(ref _buffer, _offset, _linenr, _start, _bytes);
        }

        /// <summary>The part of the raster (in pixels) the next lines are read from.</summary>
        protected internal virtual void setFileView([In] TRect _rect)
        {
            partSrcRect = _rect;
        }

        /// <summary>Starts the hill shading of grid lines anew (from line _line; -1: none yet).</summary>
        protected internal void resetShadow([In] bool _shadow, [In] int _line)
        {
            shadowOn = _shadow;
            shadowLine = _line;
        }

        /// <summary>
        ///   State of a read in progress: the lines are read as they are asked for, so nothing is
        ///   ever pending and the other flags stay as they are.
        /// </summary>
        protected internal virtual void getAsyncState(ref bool _aborted, ref bool _ready, ref bool _pending)
        {
            _pending = false;
        }

        /// <summary>Once the bitmap header is known: the colour corrections of the params for each band.</summary>
        protected internal virtual void setUpInternal()
        {
            for (int i = 0; i < 3; i++) setBandRgbCB(i);
        }

        /// <summary>
        ///   Draws the cell of a pixel store that covers _extent (_cellMode: the cell is a whole
        ///   image of its own); true when it lies in the part of the map being drawn. The picture
        ///   itself goes through the GDI stand-in.
        /// </summary>
        protected internal virtual bool drawInternalPS(TGIS_Extent _extent, bool _cellMode)
        {
            return Viewer != null && Units.GisDefs.GisIsCommonExtent(_extent, drawExtent());
        }

        /// <summary>
        ///   Takes the part _extent of another pixel layer at _width pixels (_height 0: as the
        ///   extent's proportions give): its params, bands, grid values and georeference.
        /// </summary>
        public virtual void ImportLayer(TGIS_LayerPixel _layer, TGIS_Extent _extent, uint _width, uint _height)
        {
            if (_layer == null) return;
            paramsList.Assign(_layer.ParamsList);
            double w = _extent.XMax - _extent.XMin, h = _extent.YMax - _extent.YMin;
            FBitWidth = (int)_width;
            FBitHeight = _height != 0 ? (int)_height : (w > 0 ? (int)System.Math.Round(_width * h / w) : 0);
            FBandsCount = _layer.FBandsCount;
            FIsGridImage = _layer.FIsGridImage;
            FNoDataValue = _layer.FNoDataValue;
            FMinZ = _layer.FMinZ;
            FMaxZ = _layer.FMaxZ;
            scaleX = FBitWidth > 0 ? w / FBitWidth : 1;
            scaleY = FBitHeight > 0 ? -h / FBitHeight : 1;
            FExtent = _extent;
            PrepareBitmapInfo();
        }
    }
}
