// Stand-in for the Steema TeeChart chart library, which no package registry serves: only the
// members that the project's charts call. A series keeps the values it is given, so they can be
// read back, and draws itself plainly on the chart's axes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.Styles
{
    public enum VerticalAxis { Left, Right }

    public enum PointerStyles { Rectangle, Circle }

    /// <summary>The mark drawn at each point of a line, or the box of a box plot.</summary>
    public class SeriesPointer
    {
        readonly Series series;
        Color color = Color.Empty;

        internal SeriesPointer(Series series, bool visible)
        {
            this.series = series;
            Visible = visible;
            Pen = new ChartPen(() => Color.Black);
        }

        public bool Visible { get; set; }
        public PointerStyles Style { get; set; } = PointerStyles.Rectangle;
        public int HorizSize { get; set; } = 4;
        public int VertSize { get; set; } = 4;
        public ChartPen Pen { get; }
        public Color Color
        {
            get { return color.IsEmpty ? series.Color : color; }
            set { color = value; }
        }
    }

    /// <summary>What every series holds: its title, colour, axis and points.</summary>
    public abstract class Series
    {
        public string Title { get; set; } = "";
        public Color Color { get; set; } = Color.Empty;
        public bool ShowInLegend { get; set; } = true;
        public VerticalAxis VertAxis { get; set; } = VerticalAxis.Left;
        public TextShape Marks { get; } = new TextShape();

        public List<double> XValues { get; } = new List<double>();
        public List<double> YValues { get; } = new List<double>();
        public List<string> Labels { get; } = new List<string>();
        public List<Color> Colors { get; } = new List<Color>();
        public int Count { get { return YValues.Count; } }

        protected void AddPoint(double x, double y, string label, Color color)
        {
            XValues.Add(x);
            YValues.Add(y);
            Labels.Add(label);
            Colors.Add(color);
        }

        /// <summary>Widens lo..hi to hold the values this series shows on one direction.</summary>
        internal virtual void Extent(bool horizontal, ref double lo, ref double hi)
        {
            foreach (double v in horizontal ? XValues : YValues)
            {
                lo = Math.Min(lo, v);
                hi = Math.Max(hi, v);
            }
        }

        internal abstract void Draw(Graphics g, Func<double, float> toX, Func<double, float> toY);
    }

    /// <summary>Points joined by a line.</summary>
    public class Line : Series
    {
        public Line()
        {
            LinePen = new ChartPen(() => Color);
            Pointer = new SeriesPointer(this, false);
        }

        public ChartPen LinePen { get; }
        public SeriesPointer Pointer { get; }

        public void Add(double x, double y, Color color) { AddPoint(x, y, "", color); }

        /// <summary>A labelled point: it stands at the next x position, 0, 1, 2 ...</summary>
        public void Add(double y, string label, Color color) { AddPoint(Count, y, label, color); }

        internal override void Draw(Graphics g, Func<double, float> toX, Func<double, float> toY)
        {
            var points = new PointF[Count];
            for (int i = 0; i < Count; i++)
                points[i] = new PointF(toX(XValues[i]), toY(YValues[i]));
            if (LinePen.Visible && points.Length > 1)
                using (var pen = new Pen(LinePen.Color, LinePen.Width))
                    g.DrawLines(pen, points);
            if (!Pointer.Visible)
                return;
            using (var brush = new SolidBrush(Pointer.Color))
            using (var pen = new Pen(Pointer.Pen.Color))
                foreach (var p in points)
                {
                    var r = new RectangleF(p.X - Pointer.HorizSize, p.Y - Pointer.VertSize,
                                           2 * Pointer.HorizSize, 2 * Pointer.VertSize);
                    if (Pointer.Style == PointerStyles.Circle)
                    {
                        g.FillEllipse(brush, r);
                        g.DrawEllipse(pen, r);
                    }
                    else
                    {
                        g.FillRectangle(brush, r);
                        g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
                    }
                }
        }
    }

    /// <summary>One box of a box plot at Position, drawn from the statistics it is given.</summary>
    public class CustomBox : Series
    {
        public CustomBox()
        {
            Box = new SeriesPointer(this, true);
        }

        public SeriesPointer Box { get; }
        public double Position { get; set; }
        /// <summary>
        /// UseCustomValues is only stored. The box is always drawn from the Median, quartile and
        /// adjacent-point properties, and the fences are never drawn. TeeChart works the statistics
        /// out from the sample when this is false.
        /// </summary>
        public bool UseCustomValues { get; set; }
        public double Median { get; set; }
        public double Quartile1 { get; set; }
        public double Quartile3 { get; set; }
        public double InnerFence1 { get; set; }
        public double InnerFence3 { get; set; }
        public double OuterFence1 { get; set; }
        public double OuterFence3 { get; set; }
        public double AdjacentPoint1 { get; set; }
        public double AdjacentPoint3 { get; set; }

        /// <summary>The sample of the box, any array of numbers.</summary>
        public void Add(IList values)
        {
            foreach (object v in values)
                AddPoint(Position, Convert.ToDouble(v), "", Color);
        }

        internal override void Extent(bool horizontal, ref double lo, ref double hi)
        {
            if (horizontal)
            {
                lo = Math.Min(lo, Position);
                hi = Math.Max(hi, Position);
                return;
            }
            base.Extent(false, ref lo, ref hi);
            lo = Math.Min(lo, AdjacentPoint1);
            hi = Math.Max(hi, AdjacentPoint3);
        }

        internal override void Draw(Graphics g, Func<double, float> toX, Func<double, float> toY)
        {
            float x = toX(Position), w = Box.HorizSize;
            float q1 = toY(Quartile1), q3 = toY(Quartile3), median = toY(Median);
            using (var brush = new SolidBrush(Box.Color))
            using (var pen = new Pen(Box.Pen.Color))
            {
                g.DrawLine(pen, x, toY(AdjacentPoint1), x, q1);
                g.DrawLine(pen, x, q3, x, toY(AdjacentPoint3));
                g.DrawLine(pen, x - w / 2, toY(AdjacentPoint1), x + w / 2, toY(AdjacentPoint1));
                g.DrawLine(pen, x - w / 2, toY(AdjacentPoint3), x + w / 2, toY(AdjacentPoint3));
                g.FillRectangle(brush, x - w, Math.Min(q1, q3), 2 * w, Math.Abs(q1 - q3));
                g.DrawRectangle(pen, x - w, Math.Min(q1, q3), 2 * w, Math.Abs(q1 - q3));
                g.DrawLine(pen, x - w, median, x + w, median);
            }
        }
    }
}
