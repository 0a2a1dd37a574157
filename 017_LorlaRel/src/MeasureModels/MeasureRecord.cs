/*
 * Holds four double values and an int index in one struct, with the field layout left to the
 * runtime.
 */
using System;
using System.Runtime.InteropServices;

namespace MeasureModels
{
  [StructLayout(LayoutKind.Auto)]
  internal struct MeasureRecord
  {
    public double FirstValue;
    public double SecondValue;
    public int Index;
    public double ThirdValue;
    public double FourthValue;
  }
}
