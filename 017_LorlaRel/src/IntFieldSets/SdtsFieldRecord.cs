namespace IntFieldSets
{
  using System.Runtime.InteropServices;

  /// <summary>
  /// The fields of one repeated integer element of an SDTS record (TGIS_FileSDTS.ParseRepeatedIntegers).
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct SdtsFieldRecord
  {
    public LorlaRel.NDK.TGIS_FileSDTS_DDAField[] Fields;
  }
}
