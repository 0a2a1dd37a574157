/*
 * Struct wrapping one byte array, which is null until assigned.
 */
namespace Payloads
{
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct BytePayload
  {
    public byte[] Data;

    static BytePayload()
    {
    }
  }
}
