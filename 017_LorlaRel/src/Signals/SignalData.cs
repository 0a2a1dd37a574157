/*
 * Plain struct grouping a channel, a count, sample and weight arrays, a rate and an offset; the
 * arrays start null.
 */
namespace Signals
{
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct SignalData
  {
    public int Channel;
    public int Count;
    public float[] Samples;
    public double Rate;
    public int Offset;
    public float[] Weights;

    static SignalData()
    {
    }
  }
}
