/*
 * Wraps one TGIS_Extent value in a struct with a runtime-chosen field layout.
 */
using System.Runtime.InteropServices;

namespace ExtentModels
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ExtentHolder
  {
    public LorlaRel.NDK.TGIS_Extent Extent;
  }
}
