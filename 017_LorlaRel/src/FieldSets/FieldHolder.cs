namespace FieldSets
{
  using System.Runtime.InteropServices;

  /// <summary>
  /// The fields of one repeated byte-valued element of an SDTS record (TGIS_FileSDTS.ParseRepeatedRecord).
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct FieldHolder
  {
    public LorlaRel.NDK.TGIS_FileSDTS_DDAField[] Fields;
  }
}
