namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Encapsulation for PNG encoding.
    /// </summary>
    public sealed class GisFilePNG {
        /// <summary>
        ///   Static constructor.
        /// </summary>
        static GisFilePNG() {
            // Runs once, before this class's static members are first used.
            Reserved();
        }

        public static void Reserved() {
        }

        private static class PngFileHolder {
            private static TGIS_FilePNG filePng;
        }
    }
}
