#pragma warning disable 1591

namespace LorlaRel.NDK
{
  using System.Runtime.InteropServices;

  /// <summary>State of TGIS_ParamsChart.setValues while it reads the colon-separated values.</summary>
  internal static class ChartParsing
  {
    internal struct ChartParseBuffer
    {
      /// <summary>The params the values go to.</summary>
      public TGIS_ParamsChart RuubiQy8j;
      /// <summary>Index of the value being read.</summary>
      public int VaIn2a5xN;
      /// <summary>Text of the value being read.</summary>
      public string KxrPTtNWU;
    }
  }

  /// <summary>State of TGIS_ParamsChart.setLegend while it reads the colon-separated captions.</summary>
  internal static class ParsingHelpers
  {
    internal struct ChartLegendBuffer
    {
      /// <summary>Text of the caption being read, with its closing colon.</summary>
      public string RuubiQy8j;
      /// <summary>Index of the caption being read.</summary>
      public int VaIn2a5xN;
    }
  }

  public partial class TGIS_ParamsChart
  {
    /// <summary>
    ///   Sets the legend's colon-separated captions (one for each of Values), read as setValues
    ///   reads the values: a legend without a caption past the first two is cleared.
    /// </summary>
    protected internal void setLegend([In] string _value)
    {
      ParsingHelpers.ChartLegendBuffer buffer = default(ParsingHelpers.ChartLegendBuffer);
      TGIS_ParamsChart p = prepareParams() as TGIS_ParamsChart;
      bool any = false;

      if (global::Elrevia.Delphi.Units.System.bdb(p.Legend, _value) != 0)
      {
        p.legendValue = "";
        buffer.VaIn2a5xN = 0;
        buffer.RuubiQy8j = "";

        int length = _value != null ? _value.Length : 0;
        for (int pos = 0; pos < length; pos++)
        {
          buffer.RuubiQy8j = buffer.RuubiQy8j + _value[pos];
          if (_value[pos] == ':')
            any |= appendLegendPart(ref buffer, p);
        }

        if (buffer.RuubiQy8j.Length > 0)
          any |= appendLegendPart(ref buffer, p);

        if (!any)
          p.legendValue = "";

        p.Touch();
      }
    }
  }
}
