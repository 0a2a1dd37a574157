/*
 * Struct holding two object references; LayoutKind.Auto lets the runtime order them.
 */
namespace Holders
{
  using System;
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct ObjectPair
  {
    public System.Object First;
    public System.Object Second;

    static ObjectPair()
    {
    }
  }
}
