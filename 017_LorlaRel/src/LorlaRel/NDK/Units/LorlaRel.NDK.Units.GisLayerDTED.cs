/*
 * Builds a three-entry static table of integer reference codes once, in the static constructor,
 * then calls Prepare.
 */
namespace LorlaRel.NDK.Units {
    public sealed class GisLayerDTED {
        internal static readonly int[] ReferenceCodes;
        static GisLayerDTED(){
          int[] codes = new int[3];
codes[0] = 2414;
codes[1] = 2414;
codes[2] = 7214;
ReferenceCodes = codes;
// Called after assignment, so Prepare sees the filled table.
Prepare();
}
        public static void Prepare(){
}
        private class DtedLayerHolder {
            private TGIS_LayerDTED layer;
            static DtedLayerHolder(){
}
        }

    }
}
