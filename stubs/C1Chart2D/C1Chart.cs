// Stand-in for the older ComponentOne 2D chart (namespace C1.Win.C1Chart) as part 015 calls it (ACNBindingChart,
// ACNACRCharts, Traffic_Plots, StrengthTrendLine_C1): a Control holding one chart group of data series (points, line
// style, symbol, spline fit) that it draws with GDI+ on scaled axes with grid lines, titles, a header and a legend, and
// that maps pixels back to data coordinates. PropBag is the chart's layout as a small XML text:
// <Chart><Header Text=".." Visible="true"/><AxisX Text=".."/><AxisY Text=".."/><Legend Visible="false"/></Chart>;
// every element and attribute is optional.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;

namespace C1.Win.C1Chart
{
    public enum FitTypeEnum { Line, Spline }
    public enum SymbolShapeEnum { None, Circle }

    public class C1Chart : Control, ISupportInitialize
    {
        public C1Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            ChartGroups = new ChartGroupsCollection(this);
        }

        public ChartGroupsCollection ChartGroups { get; }
        public Area ChartArea { get; } = new Area();
        public Title Header { get; } = new Title();
        public LegendStyle Legend { get; } = new LegendStyle();
        public InteractionOptions Interaction { get; } = new InteractionOptions();

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { Invalidate(); }

        /// <summary>
        /// Only the header text and visibility, the two axis titles and the legend visibility are
        /// written and read back here, while C1Chart's PropBag holds the whole chart layout. Other
        /// elements in the text are ignored, and a Visible attribute that is not "true" or "false"
        /// makes bool.Parse throw.
        /// </summary>
        public string PropBag
        {
            get
            {
                return new XElement("Chart",
                    new XElement("Header", new XAttribute("Text", Header.Text ?? ""), new XAttribute("Visible", Header.Visible)),
                    new XElement("AxisX", new XAttribute("Text", ChartArea.AxisX.Text ?? "")),
                    new XElement("AxisY", new XAttribute("Text", ChartArea.AxisY.Text ?? "")),
                    new XElement("Legend", new XAttribute("Visible", Legend.Visible))).ToString();
            }
            set
            {
                if (string.IsNullOrEmpty(value)) return;
                XElement chart = XElement.Parse(value);
                Func<string, string, string> read = (element, attribute) => (string)chart.Element(element)?.Attribute(attribute);
                Header.Text = read("Header", "Text") ?? Header.Text;
                Header.Visible = bool.Parse(read("Header", "Visible") ?? Header.Visible.ToString());
                ChartArea.AxisX.Text = read("AxisX", "Text") ?? ChartArea.AxisX.Text;
                ChartArea.AxisY.Text = read("AxisY", "Text") ?? ChartArea.AxisY.Text;
                Legend.Visible = bool.Parse(read("Legend", "Visible") ?? Legend.Visible.ToString());
                Invalidate();
            }
        }

        /// <summary>Where the plot area lies and the data ranges it shows, for the chart's present size and data.</summary>
        internal sealed class Frame
        {
            internal Rectangle Plot;
            internal Scale X, Y;
            internal int LegendLeft;
            internal double ToPixelX(double v) { return Plot.Left + (v - X.Min) / (X.Max - X.Min) * Plot.Width; }
            internal double ToPixelY(double v) { return Y.Reversed ? Plot.Top + (v - Y.Min) / (Y.Max - Y.Min) * Plot.Height : Plot.Bottom - (v - Y.Min) / (Y.Max - Y.Min) * Plot.Height; }
            internal double ToDataX(double px) { return X.Min + (px - Plot.Left) / Plot.Width * (X.Max - X.Min); }
            internal double ToDataY(double py) { return Y.Reversed ? Y.Min + (py - Plot.Top) / Plot.Height * (Y.Max - Y.Min) : Y.Min + (Plot.Bottom - py) / Plot.Height * (Y.Max - Y.Min); }
        }

        internal sealed class Scale
        {
            internal double Min, Max, Step;
            internal bool Reversed;
        }

        private static Scale MakeScale(Axis axis, IEnumerable<double> values)
        {
            double lo = values.DefaultIfEmpty(0).Min(), hi = values.DefaultIfEmpty(1).Max();
            double min = axis.AutoMin ? lo : axis.Min, max = axis.AutoMax ? hi : axis.Max;
            if (double.IsNaN(min) || double.IsInfinity(min)) min = 0;
            if (!(max > min) || double.IsInfinity(max)) max = min + 1;
            double raw = (max - min) / 5, magnitude = Math.Pow(10, Math.Floor(Math.Log10(raw))), step = magnitude;
            foreach (double m in new[] { 2.0, 5.0, 10.0 }) if (step < raw) step = m * magnitude;
            if (axis.AutoMin) min = Math.Floor(min / step) * step;
            if (axis.AutoMax) max = Math.Ceiling(max / step) * step;
            return new Scale { Min = min, Max = max, Step = step, Reversed = axis.Reversed };
        }

        internal Frame Measure()
        {
            List<ChartDataSeries> series = ChartGroups.Group0.ChartData.SeriesList.ToList();
            var f = new Frame
            {
                X = MakeScale(ChartArea.AxisX, series.SelectMany(s => s.PointData.Select(p => (double)p.X))),
                Y = MakeScale(ChartArea.AxisY, series.SelectMany(s => s.PointData.Select(p => (double)p.Y))),
            };
            int top = 10 + (Header.Visible && !string.IsNullOrEmpty(Header.Text) ? Font.Height + 6 : 0);
            int left = 50 + (string.IsNullOrEmpty(ChartArea.AxisY.Text) ? 0 : ChartArea.AxisY.Font.Height + 4);
            int bottom = 26 + (string.IsNullOrEmpty(ChartArea.AxisX.Text) ? 0 : ChartArea.AxisX.Font.Height + 4);
            f.LegendLeft = Legend.Visible && series.Count > 0 ? Width - 90 : Width;
            f.Plot = new Rectangle(left, top, Math.Max(1, f.LegendLeft - left - 12), Math.Max(1, Height - top - bottom));
            return f;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            Frame f = Measure();
            using (var back = new SolidBrush(ChartArea.Style.BackColor.IsEmpty ? BackColor : ChartArea.Style.BackColor)) g.FillRectangle(back, ClientRectangle);
            g.FillRectangle(Brushes.White, f.Plot);

            using (var minor = new Pen(ChartArea.AxisX.GridMinor.Color.IsEmpty ? Color.WhiteSmoke : ChartArea.AxisX.GridMinor.Color))
            {
                if (ChartArea.AxisX.GridMinor.Visible)
                    for (double v = f.X.Min + f.X.Step / 2; v < f.X.Max; v += f.X.Step) g.DrawLine(minor, (float)f.ToPixelX(v), f.Plot.Top, (float)f.ToPixelX(v), f.Plot.Bottom);
                if (ChartArea.AxisY.GridMinor.Visible)
                    for (double v = f.Y.Min + f.Y.Step / 2; v < f.Y.Max; v += f.Y.Step) g.DrawLine(minor, f.Plot.Left, (float)f.ToPixelY(v), f.Plot.Right, (float)f.ToPixelY(v));
            }
            var near = new StringFormat { Alignment = StringAlignment.Center };
            var right = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center };
            for (double v = f.X.Min; v <= f.X.Max + f.X.Step / 1000; v += f.X.Step)
            {
                float x = (float)f.ToPixelX(v);
                g.DrawLine(Pens.LightGray, x, f.Plot.Top, x, f.Plot.Bottom);
                g.DrawString(v.ToString("0.##"), ChartArea.AxisX.Font, Brushes.Black, x, f.Plot.Bottom + 3, near);
            }
            for (double v = f.Y.Min; v <= f.Y.Max + f.Y.Step / 1000; v += f.Y.Step)
            {
                float y = (float)f.ToPixelY(v);
                g.DrawLine(Pens.LightGray, f.Plot.Left, y, f.Plot.Right, y);
                g.DrawString(v.ToString("0.##"), ChartArea.AxisY.Font, Brushes.Black, new RectangleF(0, y - 8, f.Plot.Left - 4, 16), right);
            }
            using (var axisPen = new Pen(ChartArea.PlotArea.ForeColor.IsEmpty ? Color.Black : ChartArea.PlotArea.ForeColor)) g.DrawRectangle(axisPen, f.Plot);

            if (!string.IsNullOrEmpty(ChartArea.AxisX.Text))
                g.DrawString(ChartArea.AxisX.Text, ChartArea.AxisX.Font, Brushes.Black, f.Plot.Left + f.Plot.Width / 2f, Height - ChartArea.AxisX.Font.Height - 4, near);
            if (!string.IsNullOrEmpty(ChartArea.AxisY.Text))
            {
                GraphicsState state = g.Save();
                g.TranslateTransform(2, f.Plot.Top + f.Plot.Height / 2f);
                g.RotateTransform(-90);
                g.DrawString(ChartArea.AxisY.Text, ChartArea.AxisY.Font, Brushes.Black, 0, 0, near);
                g.Restore(state);
            }
            if (Header.Visible && !string.IsNullOrEmpty(Header.Text))
                g.DrawString(Header.Text, Font, Brushes.Black, Width / 2f, 6, near);

            g.SetClip(f.Plot);
            foreach (ChartDataSeries s in ChartGroups.Group0.ChartData.SeriesList)
            {
                PointF[] points = s.PointData.Select(p => new PointF((float)f.ToPixelX(p.X), (float)f.ToPixelY(p.Y))).ToArray();
                using (var pen = new Pen(s.LineStyle.Color, Math.Max(1, s.LineStyle.Thickness)))
                {
                    if (points.Length > 2 && s.FitType == FitTypeEnum.Spline) g.DrawCurve(pen, points);
                    else if (points.Length > 1) g.DrawLines(pen, points);
                    if (s.SymbolStyle.Shape == SymbolShapeEnum.Circle)
                        foreach (PointF p in points) g.DrawEllipse(pen, p.X - 3, p.Y - 3, 6, 6);
                }
            }
            g.ResetClip();

            if (f.LegendLeft < Width)
            {
                int y = f.Plot.Top;
                foreach (ChartDataSeries s in ChartGroups.Group0.ChartData.SeriesList)
                {
                    using (var pen = new Pen(s.LineStyle.Color, 3)) g.DrawLine(pen, f.LegendLeft, y + 8, f.LegendLeft + 16, y + 8);
                    g.DrawString(s.Label ?? "", Font, Brushes.Black, f.LegendLeft + 20, y + 1);
                    y += Font.Height + 4;
                }
            }
        }
    }

    public class ChartGroupsCollection
    {
        internal ChartGroupsCollection(C1Chart chart) { Group0 = new ChartGroup(chart); }
        public ChartGroup Group0 { get; }
        public ChartGroup this[int index]
        {
            // C1Chart has two chart groups, Group0 and Group1. This stub has only the first and
            // throws for any other index.
            get { if (index != 0) throw new ArgumentOutOfRangeException(nameof(index)); return Group0; }
        }
    }

    public class ChartGroup
    {
        private readonly C1Chart _chart;
        internal ChartGroup(C1Chart chart)
        {
            _chart = chart;
            ChartData = new ChartData(chart);
        }

        public ChartData ChartData { get; }

        /// <summary>The data coordinates of a pixel of the chart, on the axes as it draws them now.</summary>
        public void CoordToDataCoord(int x, int y, ref double dataX, ref double dataY)
        {
            C1Chart.Frame f = _chart.Measure();
            dataX = f.ToDataX(x);
            dataY = f.ToDataY(y);
        }
    }

    public class ChartData
    {
        internal ChartData(C1Chart chart) { SeriesList = new ChartDataSeriesCollection(chart); }
        public ChartDataSeriesCollection SeriesList { get; }
    }

    /// <summary>The series of a group; every change repaints the chart.</summary>
    public class ChartDataSeriesCollection : IEnumerable<ChartDataSeries>
    {
        private readonly List<ChartDataSeries> _items = new List<ChartDataSeries>();
        private readonly C1Chart _chart;
        internal ChartDataSeriesCollection(C1Chart chart) { _chart = chart; }

        public int Count { get { return _items.Count; } }
        public void Add(ChartDataSeries series) { _items.Add(series); _chart.Invalidate(); }
        public void Remove(ChartDataSeries series) { _items.Remove(series); _chart.Invalidate(); }
        public void Clear() { _items.Clear(); _chart.Invalidate(); }
        public IEnumerator<ChartDataSeries> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class ChartDataSeries
    {
        public LineStyle LineStyle { get; } = new LineStyle();
        public SymbolStyle SymbolStyle { get; } = new SymbolStyle();
        public FitTypeEnum FitType { get; set; }
        public string Label { get; set; }
        /// <summary>
        /// Stored but never read, so no tooltip is shown in this stub.
        /// </summary>
        public string TooltipText { get; set; }
        public List<PointF> PointData { get; } = new List<PointF>();
    }

    public class LineStyle
    {
        public Color Color { get; set; } = Color.Black;
        public int Thickness { get; set; } = 1;
    }

    public class SymbolStyle
    {
        public SymbolShapeEnum Shape { get; set; }
    }

    public class Area
    {
        public Style Style { get; } = new Style();
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public PlotAreaStyle PlotArea { get; } = new PlotAreaStyle();
    }

    public class Style
    {
        public Color BackColor { get; set; }
    }

    public class PlotAreaStyle
    {
        public Color ForeColor { get; set; }
    }

    public class Axis
    {
        public Font Font { get; set; } = Control.DefaultFont;
        public GridStyle GridMinor { get; } = new GridStyle();
        public string Text { get; set; }
        public bool AutoMin { get; set; } = true;
        public bool AutoMax { get; set; } = true;
        /// <summary>
        /// AutoOrigin and Origin are never read: MakeScale sets each axis from AutoMin, AutoMax,
        /// Min, Max and Reversed only, so the axes always cross at the plot's edges.
        /// </summary>
        public bool AutoOrigin { get; set; } = true;
        public double Min { get; set; }
        public double Max { get; set; }
        public double Origin { get; set; }
        public bool Reversed { get; set; }
    }

    public class GridStyle
    {
        public bool Visible { get; set; }
        public Color Color { get; set; }
    }

    public class Title
    {
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class LegendStyle
    {
        public bool Visible { get; set; }
    }

    public class InteractionOptions
    {
        /// <summary>
        /// Never read by the chart, so enabling it gives none of C1Chart's mouse zooming or
        /// scrolling in this stub.
        /// </summary>
        public bool Enabled { get; set; }
    }

    /// <summary>A trend line of a chart; a custom one computes its points through ICustomTrendLine.</summary>
    public class TrendLine { }

    public interface ICustomTrendLine
    {
        void Calculate(TrendLine tl, double[] x, double[] y);
        double[] GetXValues();
        double[] GetYValues();
        double GetY(double x);
        string Text { get; }
    }
}
