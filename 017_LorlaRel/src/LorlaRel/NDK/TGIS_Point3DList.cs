using System.Collections.Generic;

namespace LorlaRel.NDK
{
  /// <summary>A growing list of 3D points (a GDF layer gathers an edge's points in it before adding them to the shape in reverse).</summary>
  public class TGIS_Point3DList : List<TGIS_Point3D>
  {
  }
}
