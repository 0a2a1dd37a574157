namespace LorlaRel.NDK
{
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    public partial class TGIS_LayerPixel
    {
        /// <summary>Offset of the pixel bits in the file.</summary>
        protected internal int bitsOffset;
        /// <summary>Size in bytes of the image's pixel data.</summary>
        protected internal int imageSize;
        /// <summary>Number of pages (images) in the file.</summary>
        protected internal int FPagesCount;
        /// <summary>True when the minimum and maximum of a big grid are not computed by scanning it.</summary>
        protected internal bool noBigImgMinMax;
        internal string pathTAB = "";

        /// <summary>Stream to read the image from instead of the file named by Path.</summary>
        [Browsable(false)]
        public TStream Stream { get; set; }

        /// <summary>Page of a multi-page image that is shown (the pixel parameters' page).</summary>
        [Browsable(false)]
        public int CurrentPage
        {
            get { return Params.Pixel.Page; }
            set { Params.Pixel.Page = value; }
        }

        /// <summary>Path of the georeference (.tab) file, if any.</summary>
        public string PathTAB { get { return pathTAB; } set { pathTAB = value ?? ""; } }

        /// <summary>True if the file itself stores grid (elevation) values.</summary>
        [Browsable(false)]
        public bool IsNativeGridImage { get { return FIsNativeGridImage; } }

        /// <summary>Width of a grid cell (pixel), in the layer's units.</summary>
        [Browsable(false)]
        public int CellWidth { get { return FCellWidth; } }

        /// <summary>Height of a grid cell (pixel), in the layer's units.</summary>
        [Browsable(false)]
        public int CellHeight { get { return FCellHeight; } }

        /// <summary>Set the layer's extent (read from its file or world file).</summary>
        protected internal virtual void setExtent([In] TGIS_Extent _extent)
        {
            FExtent = _extent;
        }

        /// <summary>Part of the map being drawn: the viewer's visible extent.</summary>
        protected internal virtual TGIS_Extent drawExtent()
        {
            return Viewer.VisibleExtent;
        }
    }
}
