/*
 * Pairs a MarshalByRefObject held in Owner with a description string.
 */
using System;
using System.Runtime.InteropServices;

namespace Interop.ObjectRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ObjectDescriptionRecord
  {
    public MarshalByRefObject Owner;
    public string Description;
  }
}
