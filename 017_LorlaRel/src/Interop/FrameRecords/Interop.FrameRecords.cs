/*
 * Holds four integer bounds, two reserved integers and a byte-array payload, with field order left
 * to the runtime.
 */
using System.Runtime.InteropServices;

namespace Interop.FrameRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct FrameHeaderRecord
  {
    public int Left;
    public int UinnsNh0Z;
    public int Right;
    public int Bottom;
    public int Reserved1;
    public int Reserved2;
    public byte[] Payload;
  }
}
