namespace LorlaRel.NDK
{
    /// <summary>
    /// One bucket of TGIS_HashStringList: the entries in use are Items[0 .. Count - 1]; the rest
    /// of Items is spare room.
    /// </summary>
    public struct TGIS_HashStr
    {
        public int Count;
        public TGIS_HashStrItem[] Items;
    }
}
