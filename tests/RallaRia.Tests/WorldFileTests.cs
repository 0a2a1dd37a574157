using System;
using System.IO;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using Xunit;

namespace RallaRia.Tests
{
    public class WorldFileTests
    {
        [Fact]
        public void ChangedWorldFileIsWrittenAndReadBack()
        {
            string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(folder);
            try
            {
                string path = Path.Combine(folder, "field.tfw");
                File.WriteAllLines(path, new[] { "0.5", "0", "0", "-0.5", "1000.25", "2000.75" });

                WorldFile worldFile = new WorldFile(path);
                Assert.Equal(0.5, worldFile.XScale);
                Assert.Equal(-0.5, worldFile.YScale);
                Assert.Equal(2000.75, worldFile.Northing);

                worldFile.Easting = 1500.5;
                worldFile.XScale = 2;
                // Writes the changed values back to the same path that the next WorldFile reads.
                worldFile.ReWriteFile(false);

                WorldFile reread = new WorldFile(path);
                Assert.Equal(2, reread.XScale);
                Assert.Equal(0, reread.XRotation);
                Assert.Equal(0, reread.YRotation);
                Assert.Equal(-0.5, reread.YScale);
                Assert.Equal(1500.5, reread.Easting);
                Assert.Equal(2000.75, reread.Northing);
            }
            finally
            {
                Directory.Delete(folder, true);
            }
        }
    }
}
