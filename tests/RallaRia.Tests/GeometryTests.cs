/*
 * Saves a 3 by 2 bitmap with one colored pixel as a BMP, then reads that pixel back through
 * BitMapAccess while a second handle holds the file open with FileShare.Read. That sharing lets
 * the open inside BitMapAccess succeed only if it asks for read access alone.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using Xunit;

namespace RallaRia.Tests
{
    public class GeometryTests
    {
        [Fact]
        public void ImageThatAnotherReaderHasOpenIsRead()
        {
            string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(folder);
            try
            {
                string path = Path.Combine(folder, "field.bmp");
                using (Bitmap image = new Bitmap(3, 2))
                {
                    image.SetPixel(1, 1, Color.FromArgb(200, 100, 50));
                    image.Save(path, ImageFormat.Bmp);
                }

                // A viewer that shows the image keeps it open for reading.
                using (File.Open(path, FileMode.Open, FileAccess.Read, FileShare.Read))
                using (BitMapAccess access = new BitMapAccess(path))
                {
                    // GetValue sits between LockBitMap and UnLockBitMap, and the using blocks then
                    // dispose access before the other handle.
                    access.LockBitMap();
                    PixelData pixel = access.GetValue(1, 1);
                    access.UnLockBitMap();
                    Assert.Equal(200, pixel.Red);
                    Assert.Equal(100, pixel.Green);
                    Assert.Equal(50, pixel.Blue);
                }
            }
            finally
            {
                Directory.Delete(folder, true);
            }
        }
    }
}
