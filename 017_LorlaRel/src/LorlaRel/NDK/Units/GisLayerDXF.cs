using System;

namespace LorlaRel.NDK.Units
{
  /// <summary>
  ///   The DXF layer's unit: the 4x4 matrices of its entity and insert transforms. Points are
  ///   row vectors, so rows 0 to 2 hold the axes and row 3 the translation, and
  ///   MatrixMultiply( a, b ) applies a first and b second.
  /// </summary>
  public sealed partial class GisLayerDXF
  {
    public static double[,] MatrixIdentity()
    {
      return new double[4, 4] { { 1, 0, 0, 0 }, { 0, 1, 0, 0 }, { 0, 0, 1, 0 }, { 0, 0, 0, 1 } };
    }

    public static double[,] MatrixMultiply( double[,] _a, double[,] _b )
    {
      double[,] result = new double[4, 4];
      for ( int i = 0; i < 4; i++ )
        for ( int j = 0; j < 4; j++ ) {
          double sum = 0;
          for ( int k = 0; k < 4; k++ ) sum += _a[i, k] * _b[k, j];
          result[i, j] = sum;
        }
      return result;
    }

    /// <summary>Element by element _a - _b.</summary>
    public static double[,] MatrixSubtract( double[,] _a, double[,] _b )
    {
      double[,] result = new double[4, 4];
      for ( int i = 0; i < 4; i++ )
        for ( int j = 0; j < 4; j++ ) result[i, j] = _a[i, j] - _b[i, j];
      return result;
    }

    public static double[,] MatrixTranslate( TGIS_Point3D _ptg )
    {
      double[,] result = MatrixIdentity();
      result[3, 0] = _ptg.X;
      result[3, 1] = _ptg.Y;
      result[3, 2] = _ptg.Z;
      return result;
    }

    public static double[,] MatrixScale( TGIS_Point3D _scale )
    {
      double[,] result = MatrixIdentity();
      result[0, 0] = _scale.X;
      result[1, 1] = _scale.Y;
      result[2, 2] = _scale.Z;
      return result;
    }

    /// <summary>Rotation about Z by the angle whose cosine and sine are given.</summary>
    public static double[,] MatrixRotateZ( double _cos, double _sin )
    {
      double[,] result = MatrixIdentity();
      result[0, 0] = _cos;  result[0, 1] = _sin;
      result[1, 0] = -_sin; result[1, 1] = _cos;
      return result;
    }
  }
}
