namespace FileSdtsEnums
{
  /// <summary>
  /// The SDTS modules a transfer has read (TGIS_FileSDTS.FModules).
  /// </summary>
  [System.Flags]
  public enum ModuleFlags : uint
  {
    Stat = 1,
    Iden = 2,
    Cats = 4,
    Iref = 8,
    Xref = 16,
    Rsdf = 32,
    Ldef = 64,
    Cell = 128
  }
}
