// Stand-in for the Steema TeeChart chart library, which no package registry serves: only the
// members that the project's charts call. Text shapes and pens keep what they are given.
using System.Drawing;

namespace Steema.TeeChart.Drawing
{
    /// <summary>A block of text on the chart: the header, an axis title, the series marks.</summary>
    public class TextShape
    {
        public bool Visible { get; set; } = true;
        public bool Transparent { get; set; }
        public string[] Lines { get; set; } = new string[0];
    }

    /// <summary>A pen; until a colour is set it takes the colour of what owns it.</summary>
    public class ChartPen
    {
        readonly System.Func<Color> ownerColor;
        Color color = Color.Empty;

        internal ChartPen(System.Func<Color> ownerColor = null) { this.ownerColor = ownerColor; }

        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 1;
        public Color Color
        {
            get { return color.IsEmpty ? (ownerColor != null ? ownerColor() : Color.Black) : color; }
            set { color = value; }
        }
    }
}
