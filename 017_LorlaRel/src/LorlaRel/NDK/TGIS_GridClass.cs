namespace LorlaRel.NDK
{
  using System;
  using System.Runtime.InteropServices;

  /// <summary>
  ///   A grid cell of the pixel store (unit GisFilePixelStore2): rows of values, saved to and
  ///   loaded from a stream (the store's tile cache keeps cells that way).
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFilePixelStore2")]
  public class TGIS_GridClass
  {
    /// <summary>Rows of values (all rows of one length).</summary>
    public float[][] Grid;

    /// <summary>Writes the row count, the row length, then the values row by row.</summary>
    public void SaveToStream([In] Elrevia.Vcl.TStream _stream)
    {
      int rows = Grid == null ? 0 : Grid.Length;
      int cols = rows == 0 ? 0 : Grid[0].Length;
      byte[] buf = new byte[8 + rows * cols * 4];
      Buffer.BlockCopy(BitConverter.GetBytes(rows), 0, buf, 0, 4);
      Buffer.BlockCopy(BitConverter.GetBytes(cols), 0, buf, 4, 4);
      for (int r = 0; r < rows; r++)
        Buffer.BlockCopy(Grid[r], 0, buf, 8 + r * cols * 4, cols * 4);
      _stream.WriteBuffer(buf, buf.Length);
    }

    /// <summary>Reads a grid written by SaveToStream.</summary>
    public void LoadFromStream([In] Elrevia.Vcl.TStream _stream)
    {
      byte[] head = new byte[8];
      _stream.ReadBuffer(ref head, 8);
      int rows = BitConverter.ToInt32(head, 0);
      int cols = BitConverter.ToInt32(head, 4);
      byte[] buf = new byte[rows * cols * 4];
      _stream.ReadBuffer(ref buf, buf.Length);
      Grid = new float[rows][];
      for (int r = 0; r < rows; r++)
      {
        Grid[r] = new float[cols];
        Buffer.BlockCopy(buf, r * cols * 4, Grid[r], 0, cols * 4);
      }
    }
  }

  /// <summary>
  ///   A cell of the pixel store (unit GisFilePixelStore2). These sources call none of its members.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFilePixelStore2")]
  public class TGIS_PixelStoreCell2
  {
  }
}
