namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Encapsulation for simple Windows Bitmap file.
    /// </summary>
    public sealed class GisFileBMP {
        /// <summary>
        /// Runs Reserved once, before any static member of this class is first used.
        /// </summary>
        static GisFileBMP() {
            Reserved();
        }

        public static void Reserved() {
        }

        private static class BmpFileHolder {
            private static TGIS_FileBMP fileBmp;
        }
    }
}
