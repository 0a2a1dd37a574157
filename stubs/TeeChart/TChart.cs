// Stand-in for the Steema TeeChart chart library, which no package registry serves: only the
// members that the project's charts call. The control keeps the series, axes and texts the code
// gives it, so they can be read back, and paints them plainly (axes, lines, boxes, legend).
// There is no chart editor: ShowEditor does nothing.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart
{
    public enum LegendStyles { Auto, Series }

    public class TChart : Control
    {
        public TChart()
        {
            Series = new SeriesCollection(this);
            Axes = new Axes(this);
            BackColor = Color.White;
            DoubleBuffered = true;
            ResizeRedraw = true;
        }

        public SeriesCollection Series { get; }
        public Axes Axes { get; }
        public Legend Legend { get; } = new Legend();
        public TextShape Header { get; } = new TextShape();
        /// <summary>
        /// Aspect is only stored: the chart is always painted flat, whereas TeeChart draws in 3D
        /// while View3D is true.
        /// </summary>
        public Aspect Aspect { get; } = new Aspect();

        /// <summary>The chart editor is not part of this stand-in.</summary>
        public void ShowEditor() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            var font = Font;
            int lineHeight = font.Height;
            var legendItems = Legend.Visible ? Series.Where(s => s.ShowInLegend).ToList() : new System.Collections.Generic.List<Series>();
            bool useRight = Series.Any(s => s.VertAxis != VerticalAxis.Left);
            string[] header = Header.Visible ? Header.Lines.Where(l => !string.IsNullOrEmpty(l)).ToArray() : new string[0];

            int top = 10 + header.Length * lineHeight;
            int legendWidth = legendItems.Count > 0 ? 20 + legendItems.Max(s => (int)g.MeasureString(s.Title, font).Width) : 0;
            var plot = Rectangle.FromLTRB(60, top, ClientSize.Width - 10 - legendWidth - (useRight ? 50 : 0),
                                          ClientSize.Height - 15 - 3 * lineHeight);
            if (plot.Width < 10 || plot.Height < 10)
                return;

            using (var brush = new SolidBrush(ForeColor))
            using (var pen = new Pen(ForeColor))
            {
                for (int i = 0; i < header.Length; i++)
                    DrawText(g, header[i], brush, ClientSize.Width / 2f, 5 + i * lineHeight, 0, StringAlignment.Near);
                g.DrawRectangle(pen, plot);

                Func<double, float> toX = Scale(Axes.Bottom, plot.Left + Axes.Bottom.MinimumOffset, plot.Right);
                Axes.Bottom.DrawScale(g, brush, pen, plot, toX, Series.FirstOrDefault(s => s.Labels.Any(l => l != "")));
                Axes.Left.DrawScale(g, brush, pen, plot, Scale(Axes.Left, plot.Bottom, plot.Top), null);
                if (useRight)
                    Axes.Right.DrawScale(g, brush, pen, plot, Scale(Axes.Right, plot.Bottom, plot.Top), null);

                g.SetClip(plot);
                foreach (var s in Series)
                    s.Draw(g, toX, Scale(s.VertAxis == VerticalAxis.Right ? Axes.Right : Axes.Left, plot.Bottom, plot.Top));
                g.ResetClip();

                for (int i = 0; i < legendItems.Count; i++)
                {
                    float y = plot.Top + i * lineHeight;
                    using (var mark = new SolidBrush(legendItems[i].Color))
                        g.FillRectangle(mark, ClientSize.Width - legendWidth, y + 2, 10, lineHeight - 4);
                    g.DrawString(legendItems[i].Title, font, brush, ClientSize.Width - legendWidth + 14, y);
                }
            }
        }

        /// <summary>Maps a value of the axis onto the pixels from..to.</summary>
        static Func<double, float> Scale(Axis axis, int from, int to)
        {
            double min = axis.Minimum, max = axis.Maximum;
            if (max <= min)
            {
                min -= 1;
                max += 1;
            }
            return v => (float)(from + (v - min) / (max - min) * (to - from));
        }

        internal static void DrawText(Graphics g, string text, Brush brush, float x, float y, int angle, StringAlignment align)
        {
            var state = g.Save();
            g.TranslateTransform(x, y);
            g.RotateTransform(-angle);
            using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = align })
                g.DrawString(text, SystemFonts.DefaultFont, brush, 0, 0, format);
            g.Restore(state);
        }
    }

    public class SeriesCollection : Collection<Series>
    {
        readonly TChart chart;
        static readonly Color[] palette =
        {
            Color.Red, Color.Green, Color.Blue, Color.Orange, Color.Magenta, Color.Teal, Color.Brown, Color.Gray
        };

        internal SeriesCollection(TChart chart) { this.chart = chart; }

        protected override void InsertItem(int index, Series item)
        {
            if (item.Color.IsEmpty)
                item.Color = palette[Count % palette.Length];
            base.InsertItem(index, item);
            chart.Invalidate();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            chart.Invalidate();
        }
    }

    public class Axes
    {
        internal Axes(TChart chart)
        {
            Left = new Axis(chart, false, VerticalAxis.Left);
            Right = new Axis(chart, false, VerticalAxis.Right);
            // The Top, Depth and DepthTop axes are kept so they can be set and read, but OnPaint
            // never draws them.
            Top = new Axis(chart, true, VerticalAxis.Left);
            Bottom = new Axis(chart, true, VerticalAxis.Left);
            Depth = new Axis(chart, true, VerticalAxis.Left);
            DepthTop = new Axis(chart, true, VerticalAxis.Left);
        }

        public Axis Left { get; }
        public Axis Right { get; }
        public Axis Top { get; }
        public Axis Bottom { get; }
        public Axis Depth { get; }
        public Axis DepthTop { get; }
    }

    /// <summary>
    /// An axis. While its minimum or maximum is automatic, reading it gives the extent of the
    /// values of the series on this axis (the x values for a horizontal one).
    /// </summary>
    public class Axis
    {
        readonly TChart chart;
        readonly bool horizontal;
        readonly VerticalAxis side;
        double minimum, maximum;

        internal Axis(TChart chart, bool horizontal, VerticalAxis side)
        {
            this.chart = chart;
            this.horizontal = horizontal;
            this.side = side;
        }

        public AxisTitle Title { get; } = new AxisTitle();
        public AxisLabels Labels { get; } = new AxisLabels();
        /// <summary>
        /// The MinorTicks pen is kept, but no minor ticks are ever drawn.
        /// </summary>
        public ChartPen MinorTicks { get; } = new ChartPen();
        public bool AutomaticMinimum { get; set; } = true;
        public bool AutomaticMaximum { get; set; } = true;
        public double Increment { get; set; }
        public int MinimumOffset { get; set; }

        public bool Automatic
        {
            get { return AutomaticMinimum && AutomaticMaximum; }
            set { AutomaticMinimum = AutomaticMaximum = value; }
        }

        public double Minimum
        {
            get { double lo, hi; return AutomaticMinimum && DataExtent(out lo, out hi) ? lo : minimum; }
            set { minimum = value; }
        }

        public double Maximum
        {
            get { double lo, hi; return AutomaticMaximum && DataExtent(out lo, out hi) ? hi : maximum; }
            set { maximum = value; }
        }

        bool DataExtent(out double lo, out double hi)
        {
            lo = double.MaxValue;
            hi = double.MinValue;
            foreach (var s in chart.Series)
                if (horizontal || s.VertAxis == side)
                    s.Extent(horizontal, ref lo, ref hi);
            return lo <= hi;
        }

        /// <summary>Ticks with their values, or the point labels of a labelled series, and the title.</summary>
        internal void DrawScale(Graphics g, Brush brush, Pen pen, Rectangle plot, Func<double, float> toPixel, Series labelled)
        {
            float lineHeight = SystemFonts.DefaultFont.Height;
            if (horizontal)
            {
                float y = plot.Bottom + 2;
                if (labelled != null)
                {
                    int step = Math.Max(1, (int)Math.Ceiling(labelled.Count * 80.0 / plot.Width));
                    for (int i = 0; i < labelled.Count; i += step)
                        TChart.DrawText(g, labelled.Labels[i], brush, toPixel(labelled.XValues[i]), y, 0, StringAlignment.Near);
                }
                else
                    foreach (double v in Ticks())
                        TChart.DrawText(g, v.ToString("G6"), brush, toPixel(v), y, 0, StringAlignment.Near);
                if (Title.Visible)
                    TChart.DrawText(g, Title.Caption, brush, (plot.Left + plot.Right) / 2f, y + 1.5f * lineHeight, Title.Angle, StringAlignment.Near);
                return;
            }
            bool right = side == VerticalAxis.Right;
            float x = right ? plot.Right + 25 : plot.Left - 25;
            foreach (double v in Ticks())
            {
                float y = toPixel(v);
                g.DrawLine(pen, right ? plot.Right : plot.Left - 4, y, right ? plot.Right + 4 : plot.Left, y);
                TChart.DrawText(g, v.ToString("G6"), brush, x, y, 0, StringAlignment.Center);
            }
            if (Title.Visible)
                TChart.DrawText(g, Title.Caption, brush, right ? plot.Right + 45 : plot.Left - 50, (plot.Top + plot.Bottom) / 2f, Title.Angle, StringAlignment.Center);
        }

        System.Collections.Generic.IEnumerable<double> Ticks()
        {
            double min = Minimum, max = Maximum;
            double step = Increment > 0 ? Increment : (max - min) / 5;
            if (!(step > 0) || (max - min) / step > 50)
                yield break;
            for (double v = min; v <= max + step / 1000; v += step)
                yield return v;
        }
    }

    public class AxisTitle : TextShape
    {
        public string Caption { get; set; } = "";
        public int Angle { get; set; }
    }

    public class AxisLabels
    {
        /// <summary>
        /// DateTimeFormat, OnAxis and Separation are only stored. Tick texts are always drawn as G6
        /// numbers or as point labels.
        /// </summary>
        public string DateTimeFormat { get; set; } = "";
        public bool OnAxis { get; set; } = true;
        public int Separation { get; set; } = 10;
    }

    public class Legend
    {
        public bool Visible { get; set; } = true;
        /// <summary>
        /// LegendStyle is never read. The legend always shows one entry for each series that has
        /// ShowInLegend set, whatever the style.
        /// </summary>
        public LegendStyles LegendStyle { get; set; } = LegendStyles.Auto;
    }

    public class Aspect
    {
        public bool View3D { get; set; } = true;
        public double ZOffset { get; set; }
    }
}
