namespace LorlaRel.NDK.Units
{
  /// <summary>
  ///   Index of the files that GisMappedFiles maps into memory, shared by the process: created
  ///   with the unit, freed at its finalization. Nothing in this build maps a file, so it holds
  ///   no entry.
  /// </summary>
  internal class MappedFileIndex
  {
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
  }
}

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Stream over a memory-mapped file (unit GisMappedFiles); nothing in this build creates or
  ///   reads one, so it holds no member.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisMappedFiles")]
  public class TGIS_MappedStream
  {
  }
}
