namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Non-visual object to createa pixel store (in an aplication or database).
    /// </summary>
    public sealed class GisFilePixelStore2 {
        /// <summary>
        /// The static constructor calls Reserved once, before any static member of this class is
        /// first used.
        /// </summary>
        static GisFilePixelStore2() {
            Reserved();
        }

        public static void Reserved() {
        }

        private static class PixelStoreHolder {
            private static TGIS_PixelStoreType2 storeType;
            private static TGIS_GridClass gridClass;
            private static TGIS_PixelStoreCell2 cell;
            private static TGIS_FilePixelStoreAbstract2 abstractStore;
        }
    }
}
