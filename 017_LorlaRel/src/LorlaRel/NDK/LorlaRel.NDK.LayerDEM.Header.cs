namespace LorlaRel.NDK {
    using BufferRecords;

    public partial class TGIS_LayerDEM {

        /// <summary>
        ///   Reads the DEM's type A header record (fixed-width ASCII fields, D exponents read as E):
        ///   ground and elevation unit codes, the four corners, the spatial resolution and the
        ///   count of profiles; sets the grid size, the scale and the extent in the file's units.
        /// </summary>
        protected internal void setHdrInfo() {
            BufferRecord record = default(BufferRecord);
            record.UinnsNh0Z = new byte[1024];
            fileStream.Seek(0, Elrevia.Vcl.TSeekOrigin.soBeginning);
            fileStream.Read(ref record.UinnsNh0Z, 1024);

            HorizontalUnitCode = (int)headerNumber(ref record, 528, 6);
            VerticalUnitCode = (int)headerNumber(ref record, 534, 6);

            TGIS_Extent extent = LorlaRel.NDK.Units.GisDefs.GisExtent(double.MaxValue, double.MaxValue, -double.MaxValue, -double.MaxValue);
            for (int corner = 0; corner < 4; corner++) {
                double x = headerNumber(ref record, 546 + corner * 48, 24);
                double y = headerNumber(ref record, 570 + corner * 48, 24);
                extent.XMin = System.Math.Min(extent.XMin, x);
                extent.YMin = System.Math.Min(extent.YMin, y);
                extent.XMax = System.Math.Max(extent.XMax, x);
                extent.YMax = System.Math.Max(extent.YMax, y);
            }

            double resolutionX = headerNumber(ref record, 816, 12);
            double resolutionY = headerNumber(ref record, 828, 12);
            ValueScale = headerNumber(ref record, 840, 12);

            FBitWidth = (int)headerNumber(ref record, 858, 6);
            FBitHeight = (int)System.Math.Round((extent.YMax - extent.YMin) / resolutionY) + 1;
            scaleX = resolutionX;
            scaleY = -resolutionY;
            extent.XMax = extent.XMin + FBitWidth * resolutionX;
            extent.YMax = extent.YMin + FBitHeight * resolutionY;
            setExtent(extent);
        }

        private static double headerNumber([System.Runtime.InteropServices.In]ref BufferRecord record, int start, int length) {
            record.Title = string.Empty;
            readText(ref record, start, length);
            return LorlaRel.NDK.Units.GisDefs.DotStrToFloat(record.Title);
        }
    }
}
