// Stand-in for the ComponentOne FlexChart control (namespace C1.Win.Chart) as parts 005 and 014 call it: a Control
// that draws its plot area, axes with grid lines and titles, a legend of its series and its annotation layers with
// GDI+, raises Rendered with a drawing engine over the same Graphics, and saves itself as an image.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using C1.Chart;
using C1.Win.Chart.Annotation;

namespace C1.Win.Chart
{
    public enum ImageFormat { Png, Jpg, Bmp }

    /// <summary>Stroke, fill and font of a chart element.</summary>
    public class ChartStyle
    {
        public Color FillColor { get; set; } = Color.Empty;
        public Color StrokeColor { get; set; } = Color.Empty;
        public float StrokeWidth { get; set; } = 1;
        public Font Font { get; set; }
    }

    public class AnimationOptions
    {
        public AnimationDirection Direction { get; set; }
        public int Duration { get; set; }
        public Easing Easing { get; set; }
        public AnimationType Type { get; set; }
    }

    public class DataLabel
    {
        public int Angle { get; set; }
        public bool Border { get; set; }
        public bool ConnectingLine { get; set; }
        public string Content { get; set; }
        public ContentOptions ContentOptions { get; set; }
        public int MaxAutoLabels { get; set; }
        public int MaxLines { get; set; }
        public int MaxWidth { get; set; }
        public int Offset { get; set; }
        public LabelOverlapping Overlapping { get; set; }
        public LabelOverlappingOptions OverlappingOptions { get; set; }
        public LabelPosition Position { get; set; }
    }

    public class Legend
    {
        public int ItemMaxWidth { get; set; }
        public C1.Chart.Orientation Orientation { get; set; }
        public Position Position { get; set; } = Position.Right;
        public bool Reversed { get; set; }
        public LegendScrollBars ScrollBars { get; set; }
        public TextWrapping TextWrapping { get; set; }
        public string Title { get; set; }
        public ChartStyle GroupHeaderStyle { get; } = new ChartStyle();
    }

    public class ChartOptions
    {
        public ElementSize ClusterSize { get; set; } = new ElementSize();
    }

    public class ChartTooltip
    {
        public string Content { get; set; } = "";
    }

    /// <summary>An axis; Min and Max are NaN until set, and then come from what is drawn.</summary>
    public class Axis
    {
        private double _min = double.NaN, _max = double.NaN;
        internal double AutoMin = 0, AutoMax = 10;

        internal Axis(AxisType type) { AxisType = type; }

        public AxisType AxisType { get; }
        public FlexChart Chart { get; set; }
        public object DataSource { get; set; }
        public object GroupProvider { get; set; }
        public AxisGroupSeparator GroupSeparator { get; set; }
        public AxisLabelAlignment GroupTitleAlignment { get; set; }
        public int GroupVisibilityLevel { get; set; }
        public bool LabelMax { get; set; }
        public bool LabelMin { get; set; }
        public string PlotAreaName { get; set; }
        public Position Position { get; set; }
        public TimeUnits TimeUnit { get; set; }
        public bool AxisLine { get; set; } = true;
        public bool MajorGrid { get; set; }
        public TickMark MajorTickMarks { get; set; } = TickMark.Outside;
        public string Title { get => _title; set { _title = value; Chart?.Changed(); } }
        private string _title;

        public double Min { get => double.IsNaN(_min) ? AutoMin : _min; set { _min = value; Chart?.Changed(); } }
        public double Max { get => double.IsNaN(_max) ? AutoMax : _max; set { _max = value; Chart?.Changed(); } }
    }

    /// <summary>
    /// In this stub, Series carries no data source or bindings, and Render plots no points or lines
    /// for it, only a legend entry; FlexChart itself plots each series' data.
    /// </summary>
    public class Series
    {
        public string Name { get; set; }
        public string LegendGroup { get; set; }
        public SymbolMarker SymbolMarker { get; set; }
        public ChartStyle Style { get; } = new ChartStyle();
        public DataLabel DataLabel { get; set; }
        public int StackingGroup { get; set; } = -1;
        public string Tooltip { get; set; }
    }

    public class SeriesCollection : IEnumerable<Series>
    {
        private readonly List<Series> _items = new List<Series>();
        private readonly FlexChart _chart;
        internal SeriesCollection(FlexChart chart) { _chart = chart; }

        public int Count => _items.Count;
        public Series this[int index] => _items[index];
        public void Add(Series series) { _items.Add(series); _chart.Changed(); }
        public bool Remove(Series series) { bool removed = _items.Remove(series); _chart.Changed(); return removed; }
        public void Clear() { _items.Clear(); _chart.Changed(); }
        public IEnumerator<Series> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Draws on the chart's Graphics with the stroke and fill last set.</summary>
    public interface IRenderEngine
    {
        void SetFill(Brush brush);
        void SetStroke(Brush brush);
        void SetStrokeThickness(double thickness);
        void SetStrokePattern(double[] pattern);
        void DrawRect(double x, double y, double width, double height);
    }

    public class RenderEventArgs : EventArgs
    {
        internal RenderEventArgs(IRenderEngine engine) { Engine = engine; }
        public IRenderEngine Engine { get; }
    }

    public delegate void RenderEventHandler(object sender, RenderEventArgs e);

    internal sealed class GdiRenderEngine : IRenderEngine
    {
        private readonly Graphics _g;
        private Brush _fill, _stroke = Brushes.Black;
        private float _thickness = 1;
        private float[] _pattern;

        public GdiRenderEngine(Graphics g) { _g = g; }
        public void SetFill(Brush brush) => _fill = brush;
        public void SetStroke(Brush brush) => _stroke = brush;
        public void SetStrokeThickness(double thickness) => _thickness = (float)thickness;
        public void SetStrokePattern(double[] pattern) => _pattern = pattern?.Select(p => (float)Math.Max(0.1, p)).ToArray();

        public void DrawRect(double x, double y, double width, double height)
        {
            var rect = new RectangleF((float)x, (float)y, (float)width, (float)height);
            if (_fill != null) _g.FillRectangle(_fill, rect);
            if (_stroke == null) return;
            using (var pen = new Pen(_stroke, _thickness))
            {
                if (_pattern != null && _pattern.Length > 0) pen.DashPattern = _pattern;
                _g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
            }
        }
    }

    /// <summary>What FlexChart shares with the other charts: drawing itself into an image.</summary>
    public abstract class FlexChartBase : Control, ISupportInitialize
    {
        private int _updateCount;

        protected FlexChartBase()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
        }

        public void BeginInit() { }
        public void EndInit() => Invalidate();

        public void BeginUpdate() => _updateCount++;
        public void EndUpdate()
        {
            if (_updateCount > 0) _updateCount--;
            if (_updateCount == 0) Invalidate();
        }

        internal void Changed() { if (_updateCount == 0) Invalidate(); }

        /// <summary>Draws the chart at width x height and writes it to the stream.</summary>
        public void SaveImage(Stream stream, ImageFormat format, int width, int height)
        {
            using (var bitmap = new Bitmap(Math.Max(1, width), Math.Max(1, height)))
            {
                using (var g = Graphics.FromImage(bitmap)) Render(g, new Rectangle(0, 0, bitmap.Width, bitmap.Height), false);
                var gdiFormat = format == ImageFormat.Jpg ? System.Drawing.Imaging.ImageFormat.Jpeg
                    : format == ImageFormat.Bmp ? System.Drawing.Imaging.ImageFormat.Bmp : System.Drawing.Imaging.ImageFormat.Png;
                bitmap.Save(stream, gdiFormat);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Render(e.Graphics, ClientRectangle, true);
        }

        internal abstract void Render(Graphics g, Rectangle bounds, bool onScreen);
    }

    public class FlexChart : FlexChartBase
    {
        private readonly ToolTip _tooltip = new ToolTip();
        private string _shownTip;
        private RectangleF _plotRect = RectangleF.Empty;
        internal readonly List<AnnotationLayer> Layers = new List<AnnotationLayer>();

        public FlexChart()
        {
            AxisX = new Axis(AxisType.X) { Chart = this, Position = Position.Bottom };
            AxisY = new Axis(AxisType.Y) { Chart = this, Position = Position.Left };
            Series = new SeriesCollection(this);
        }

        public Axis AxisX { get; }
        public Axis AxisY { get; }
        public SeriesCollection Series { get; }
        /// <summary>
        /// ChartType is stored but never read in this stub, so it changes nothing that is drawn;
        /// FlexChart uses it to choose how series are plotted.
        /// </summary>
        public ChartType ChartType { get; set; }
        public Legend Legend { get; } = new Legend();
        /// <summary>
        /// LegendToggle is only stored here; FlexChart lets a click on a legend entry hide or show
        /// that series, while this stub handles no legend clicks.
        /// </summary>
        public bool LegendToggle { get; set; }
        public ChartStyle PlotStyle { get; } = new ChartStyle();
        /// <summary>
        /// SelectionStyle and SelectedSeries are only stored; no series is highlighted as it would
        /// be in FlexChart.
        /// </summary>
        public ChartStyle SelectionStyle { get; } = new ChartStyle();
        public Series SelectedSeries { get; set; }
        public Padding PlotMargin { get; set; }
        /// <summary>
        /// DataLabel and ToolTip.Content are stored but never read. This stub draws no data labels
        /// and shows tooltips only from annotation TooltipText, whereas FlexChart labels series
        /// points and shows tooltips for them.
        /// </summary>
        public DataLabel DataLabel { get; } = new DataLabel();
        public ChartOptions Options { get; } = new ChartOptions();
        public ChartTooltip ToolTip { get; } = new ChartTooltip();
        /// <summary>
        /// The animation options are stored and nothing animates here; FlexChart animates on load
        /// and update as AnimationSettings selects.
        /// </summary>
        public AnimationOptions AnimationLoad { get; } = new AnimationOptions();
        public AnimationOptions AnimationUpdate { get; } = new AnimationOptions();
        public AnimationSettings AnimationSettings { get; set; }

        /// <summary>Where the plot area was last drawn on the control; empty before the first drawing.</summary>
        public RectangleF PlotRect => _plotRect;

        public event RenderEventHandler Rendered;

        internal PointF ToScreen(PointF data, RectangleF plot)
        {
            double xr = AxisX.Max - AxisX.Min, yr = AxisY.Max - AxisY.Min;
            if (xr == 0) xr = 1;
            if (yr == 0) yr = 1;
            return new PointF((float)(plot.X + (data.X - AxisX.Min) / xr * plot.Width),
                              (float)(plot.Bottom - (data.Y - AxisY.Min) / yr * plot.Height));
        }

        internal override void Render(Graphics g, Rectangle bounds, bool onScreen)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var back = new SolidBrush(BackColor)) g.FillRectangle(back, bounds);
            UpdateAutoRange();
            var font = Font;
            var legendItems = Series.Where(s => !string.IsNullOrEmpty(s.Name)).ToList();
            var headerFont = Legend.GroupHeaderStyle.Font ?? font;
            int legendWidth = 0;
            // Only Left and Right reserve room for the legend. Top, Bottom and Auto reserve none,
            // yet DrawLegend still puts the legend at the right edge over the plot, where
            // FlexChart would place it above or below.
            if (Legend.Position != Position.None && legendItems.Count > 0)
                legendWidth = legendItems.Max(s => TextRenderer.MeasureText(s.Name, font).Width) + 30;
            int labelHeight = font.Height;
            int yLabelWidth = TextRenderer.MeasureText(FormatTick(AxisY.Max, AxisY), font).Width + 6;
            var plot = new RectangleF(
                bounds.X + PlotMargin.Left + yLabelWidth + (string.IsNullOrEmpty(AxisY.Title) ? 4 : labelHeight + 6) + (Legend.Position == Position.Left ? legendWidth : 0),
                bounds.Y + PlotMargin.Top + labelHeight / 2 + 4, 0, 0);
            plot.Width = Math.Max(1, bounds.Right - PlotMargin.Right - (Legend.Position == Position.Right ? legendWidth : 0) - 10 - plot.X);
            plot.Height = Math.Max(1, bounds.Bottom - PlotMargin.Bottom - labelHeight - 6 - (string.IsNullOrEmpty(AxisX.Title) ? 0 : labelHeight + 4) - plot.Y);
            if (onScreen) _plotRect = plot;

            var plotStroke = PlotStyle.StrokeColor.IsEmpty ? Color.Gray : PlotStyle.StrokeColor;
            DrawAxis(g, AxisX, plot, font);
            DrawAxis(g, AxisY, plot, font);
            using (var pen = new Pen(plotStroke, Math.Max(1, PlotStyle.StrokeWidth))) g.DrawRectangle(pen, plot.X, plot.Y, plot.Width, plot.Height);

            var state = g.Save();
            g.SetClip(plot);
            foreach (var layer in Layers)
                foreach (var annotation in layer.Annotations)
                    annotation.Draw(g, this, plot, bounds);
            g.Restore(state);

            if (legendWidth > 0) DrawLegend(g, legendItems, bounds, plot, legendWidth, font, headerFont);
            Rendered?.Invoke(this, new RenderEventArgs(new GdiRenderEngine(g)));
        }

        /// <summary>An axis left unset spans what the annotations in data coordinates cover.</summary>
        private void UpdateAutoRange()
        {
            // Because series hold no data here, the automatic range comes only from annotation
            // points in data coordinates, dropping any whose X or Y is 100000 or more in size;
            // FlexChart ranges its axes from the series values.
            var points = Layers.SelectMany(l => l.Annotations).Where(a => a.Attachment == AnnotationAttachment.DataCoordinate)
                .SelectMany(a => a.DataPoints()).Where(p => Math.Abs(p.X) < 1e5 && Math.Abs(p.Y) < 1e5).ToList();
            if (points.Count == 0) { AxisX.AutoMin = AxisY.AutoMin = 0; AxisX.AutoMax = AxisY.AutoMax = 10; return; }
            AxisX.AutoMin = points.Min(p => p.X); AxisX.AutoMax = points.Max(p => p.X);
            AxisY.AutoMin = points.Min(p => p.Y); AxisY.AutoMax = points.Max(p => p.Y);
            if (AxisX.AutoMax <= AxisX.AutoMin) AxisX.AutoMax = AxisX.AutoMin + 1;
            if (AxisY.AutoMax <= AxisY.AutoMin) AxisY.AutoMax = AxisY.AutoMin + 1;
        }

        private static double TickStep(double range)
        {
            if (range <= 0 || double.IsNaN(range) || double.IsInfinity(range)) return 1;
            double raw = range / 8, mag = Math.Pow(10, Math.Floor(Math.Log10(raw))), f = raw / mag;
            return (f < 1.5 ? 1 : f < 3 ? 2 : f < 7 ? 5 : 10) * mag;
        }

        private static string FormatTick(double value, Axis axis)
        {
            double step = TickStep(axis.Max - axis.Min);
            int decimals = Math.Max(0, Math.Min(6, -(int)Math.Floor(Math.Log10(step))));
            return value.ToString("F" + decimals, CultureInfo.CurrentCulture);
        }

        private void DrawAxis(Graphics g, Axis axis, RectangleF plot, Font font)
        {
            // Axis.Position and AxisLine are ignored: X is always drawn along the bottom and Y
            // along the left, and Position.None does not hide an axis as it does in FlexChart.
            double min = axis.Min, max = axis.Max, step = TickStep(max - min);
            if (double.IsNaN(min) || double.IsNaN(max) || max <= min) return;
            bool isX = axis.AxisType == AxisType.X;
            using (var gridPen = new Pen(Color.FromArgb(220, 220, 220)))
            using (var tickPen = new Pen(Color.Gray))
            {
                int count = 0;
                for (double v = Math.Ceiling(min / step) * step; v <= max + step * 1e-9 && count < 200; v += step, count++)
                {
                    var p = ToScreen(isX ? new PointF((float)v, (float)min) : new PointF((float)AxisX.Min, (float)v), plot);
                    string label = FormatTick(Math.Abs(v) < step * 1e-9 ? 0 : v, axis);
                    var size = TextRenderer.MeasureText(label, font);
                    if (isX)
                    {
                        if (axis.MajorGrid) g.DrawLine(gridPen, p.X, plot.Top, p.X, plot.Bottom);
                        if (axis.MajorTickMarks != TickMark.None) g.DrawLine(tickPen, p.X, plot.Bottom, p.X, plot.Bottom + 4);
                        TextRenderer.DrawText(g, label, font, new Point((int)(p.X - size.Width / 2), (int)plot.Bottom + 4), ForeColor);
                    }
                    else
                    {
                        if (axis.MajorGrid) g.DrawLine(gridPen, plot.Left, p.Y, plot.Right, p.Y);
                        if (axis.MajorTickMarks != TickMark.None) g.DrawLine(tickPen, plot.Left - 4, p.Y, plot.Left, p.Y);
                        TextRenderer.DrawText(g, label, font, new Point((int)plot.Left - size.Width - 4, (int)(p.Y - size.Height / 2)), ForeColor);
                    }
                }
            }
            if (string.IsNullOrEmpty(axis.Title)) return;
            var titleSize = g.MeasureString(axis.Title, font);
            using (var brush = new SolidBrush(ForeColor))
            {
                if (isX) g.DrawString(axis.Title, font, brush, plot.X + (plot.Width - titleSize.Width) / 2, plot.Bottom + font.Height + 6);
                else
                {
                    var state = g.Save();
                    g.TranslateTransform(plot.Left - TextRenderer.MeasureText(FormatTick(axis.Max, axis), font).Width - font.Height - 8, plot.Y + (plot.Height + titleSize.Width) / 2);
                    g.RotateTransform(-90);
                    g.DrawString(axis.Title, font, brush, 0, 0);
                    g.Restore(state);
                }
            }
        }

        private void DrawLegend(Graphics g, List<Series> items, Rectangle bounds, RectangleF plot, int width, Font font, Font headerFont)
        {
            float x = Legend.Position == Position.Left ? bounds.X + 4 : bounds.Right - width;
            float y = plot.Y;
            string group = null;
            foreach (var s in Legend.Reversed ? Enumerable.Reverse(items) : items)
            {
                if (!string.IsNullOrEmpty(s.LegendGroup) && s.LegendGroup != group)
                {
                    group = s.LegendGroup;
                    TextRenderer.DrawText(g, group, headerFont, new Point((int)x, (int)y), ForeColor);
                    y += headerFont.Height + 2;
                }
                var fill = s.Style.FillColor.IsEmpty ? Color.SteelBlue : s.Style.FillColor;
                var stroke = s.Style.StrokeColor.IsEmpty ? Color.Black : s.Style.StrokeColor;
                var box = new RectangleF(x + 4, y + (font.Height - 10) / 2f, 10, 10);
                using (var b = new SolidBrush(fill)) using (var p = new Pen(stroke))
                {
                    if (s.SymbolMarker == SymbolMarker.Circle) { g.FillEllipse(b, box); g.DrawEllipse(p, box); }
                    else { g.FillRectangle(b, box); g.DrawRectangle(p, box.X, box.Y, box.Width, box.Height); }
                }
                TextRenderer.DrawText(g, s.Name, font, new Point((int)x + 18, (int)y), ForeColor);
                y += font.Height + 4;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            string tip = null;
            if (!_plotRect.IsEmpty)
                foreach (var annotation in Layers.SelectMany(l => l.Annotations).Reverse())
                    if (!string.IsNullOrEmpty(annotation.TooltipText) && annotation.HitTest(e.Location, this, _plotRect, ClientRectangle)) { tip = annotation.TooltipText; break; }
            if (tip == _shownTip) return;
            _shownTip = tip;
            if (tip == null) _tooltip.Hide(this); else _tooltip.Show(tip, this, e.X + 12, e.Y + 12);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tooltip.Dispose();
            base.Dispose(disposing);
        }
    }
}
