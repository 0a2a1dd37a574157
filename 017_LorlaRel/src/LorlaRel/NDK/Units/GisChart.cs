namespace LorlaRel.NDK.Units
{
  using Elrevia.Vcl;

  /// <summary>
  ///   Chart unit: the colours given in turn to the values of a chart (pie slices, bars); the
  ///   last entry is the background the chart is drawn on.
  /// </summary>
  public sealed class GisChart
  {
    /// <summary>Colours of the chart values in turn; the last is the background.</summary>
    public static TColor[] ChartColorTable = new TColor[]
    {
      TColor.clRed, TColor.clLime, TColor.clBlue, TColor.clYellow, TColor.clFuchsia,
      TColor.clAqua, TColor.clMaroon, TColor.clGreen, TColor.clNavy, TColor.clOlive,
      TColor.clPurple, TColor.clTeal, TColor.clGray, TColor.clSilver, TColor.clBlack,
      TColor.clWhite
    };
  }
}
