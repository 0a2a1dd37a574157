namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Non-visual object to read/write
    ///   standard pixel files (*.tif|*.img|*.tiff|*.jpg|*.jpeg|*.bmp|*.flt|*.hdr|*.exr)
    /// </summary>
    /// <remarks>
    ///   <note type="warning">
    ///     DualCore processors are not fully supported with the SHARPEN
    ///     image mode!
    ///   </note>
    /// </remarks>
    public sealed class GisFilePixel {
        /// <summary>
        /// The static constructor calls Reserved once, before any static member of this class is
        /// first used.
        /// </summary>
        static GisFilePixel() {
            Reserved();
        }

        public static void Reserved() {
        }

        private static class PixelFileHolder {
            private static TGIS_FilePixel filePixel;
        }
    }
}
