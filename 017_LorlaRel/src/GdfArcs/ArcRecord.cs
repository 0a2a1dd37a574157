namespace GdfArcs
{
    /// <summary>
    /// The arc record of a GDF file being read: its id, level, feature code and flag, the edges
    /// it is made of (name and direction) and the attribute records it refers to. The layer keeps
    /// one and refills it for each arc (ReadArcRecord).
    /// </summary>
    internal class ArcRecord
    {
        public string Id;
        public int Level;
        public string FeatureCode;
        public int Flag;
        public int EdgeCount;
        public LayerRecords.LayerRecord[] Edges = new LayerRecords.LayerRecord[0];
        public int AttributeCount;
        public string[] AttributeIds = new string[0];
    }
}
