/*
 * Struct wrapping one object reference, which is null until assigned.
 */
namespace Wrappers
{
  using System;
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct ObjectWrapper
  {
    public System.Object Value;

    static ObjectWrapper()
    {
    }
  }
}
