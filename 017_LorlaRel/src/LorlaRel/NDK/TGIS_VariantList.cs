#pragma warning disable 1591
using System.Collections.Generic;

namespace LorlaRel.NDK
{
  /// <summary>A list of values (variants): a DBF file's values of the record last read, a legend wizard's values.</summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisTypes")]
  public class TGIS_VariantList : List<object>
  {
  }
}
