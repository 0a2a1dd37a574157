namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of TGIS_DbAbstract; its initialization is run by the classes that use it.</summary>
  public sealed class GisDb
  {
  }

  /// <summary>The unit of TGIS_DbAdo; its initialization is run by the classes that use it.</summary>
  public sealed class GisDbADO
  {
  }
}
