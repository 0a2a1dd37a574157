namespace Buffers
{
  using System.Runtime.InteropServices;

  /// <summary>
  /// Pairs a 16-bit code with its values; Indices starts null.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct IndexBuffer
  {
    public ushort Code;
    public int[] Indices;

    static IndexBuffer()
    {
    }
  }
}
