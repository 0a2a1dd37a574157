/*
 * Struct pairing an integer Handle with a string Label; its static constructor makes sure the
 * static initializer of GisLayerGDF has run first.
 */
namespace Layers
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct LayerRecord
  {
    public int Handle;
    public System.String Label;

    static LayerRecord()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
    }
  }
}
