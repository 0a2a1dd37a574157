namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Class to manage access to MS Access or Oracle Spatial ADO storage.
    /// </summary>
    public sealed class GisFilePixelStoreAdo2 {
        /// <summary>
        /// Calls Reserved once, before this class's static members are first used.
        /// </summary>
        static GisFilePixelStoreAdo2() {
            Reserved();
        }

        public static void Reserved() {
        }

        private static class AdoStoreHolder {
            private static TGIS_FilePixelStoreAdo2 fileStore;
        }
    }
}
