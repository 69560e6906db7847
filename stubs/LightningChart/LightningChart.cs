// Stand-in for the Arction LightningChart WinForms chart (namespaces Arction.WinForms.Charting.*) as part 015's
// LCStationMap calls it: plain. The chart has one XY view with an X and a Y axis; their ranges are set, centred on a
// point and zoomed by a factor, pixels in the graph area (the chart less the view's margins) map to axis values and
// back, and each paint draws the graph frame, axis titles and ranges and the series' event markers with their labels.
// The map itself (its data file, land, layers and cities) is kept as settings only and not drawn.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Arction.WinForms.Charting.Axes;
using Arction.WinForms.Charting.EventMarkers;
using Arction.WinForms.Charting.Maps;
using Arction.WinForms.Charting.SeriesXY;
using Arction.WinForms.Charting.Titles;
using Arction.WinForms.Charting.Views;

namespace Arction.WinForms.Charting
{
    public enum UserInteractiveDeviceButtonAction { None, Zoom, Pan }
    public enum GradientFill { Solid }
    public enum GradientFillPoint { Solid, LeftRight }
    public enum AlignmentHorizontal { Left, Center, Right }
    public enum TextShadowStyle { None }
    public enum SeriesMarkerPointShape { Star1 }
    public enum Highlight { None }
    public enum SeriesEventMarkerVerticalPosition { Above }

    public struct PointInt
    {
        public PointInt(int x, int y) { X = x; Y = y; }
        public int X;
        public int Y;
    }

    public static class ChartTools
    {
        /// <summary>The colour <paramref name="percent"/> per cent of the way from <paramref name="from"/> to <paramref name="to"/>.</summary>
        public static Color CalcGradient(Color from, Color to, int percent)
        {
            Func<int, int, int> mix = (a, b) => a + (b - a) * percent / 100;
            return Color.FromArgb(mix(from.A, to.A), mix(from.R, to.R), mix(from.G, to.G), mix(from.B, to.B));
        }
    }

    public class RenderOptions
    {
        public int AntiAliasLevel { get; set; }
    }

    public class LightningChart : Control
    {
        private int _updating;

        public LightningChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            ViewXY = new ViewXY(this);
        }

        /// <summary>
        /// The component's deployment key, set once before any chart is made; the stand-in needs none.
        /// </summary>
        public static void SetDeploymentKey(string key) { }

        public ChartTitle Title { get; } = new ChartTitle();
        public ViewXY ViewXY { get; }
        /// <summary>
        /// AntiAliasLevel is stored but never read, so each paint draws with the Graphics object's
        /// default quality. LightningChart renders with the anti-aliasing level set here.
        /// </summary>
        public RenderOptions RenderOptions { get; } = new RenderOptions();

        public void BeginUpdate() { _updating++; }
        public void EndUpdate() { if (--_updating <= 0) { _updating = 0; Invalidate(); } }

        internal void Changed() { if (_updating == 0) Invalidate(); }

        /// <summary>
        /// Only the first X and Y axes and the FreeformPointLineSeries are painted here. Legend
        /// boxes, grid lines, fills and the map's land, layers and cities are never drawn, whereas
        /// LightningChart renders them.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Rectangle area = ViewXY.GraphArea();
            g.FillRectangle(Brushes.White, area);
            g.DrawRectangle(Pens.Gray, area);
            AxisX x = ViewXY.XAxes[0];
            AxisY y = ViewXY.YAxes[0];
            var center = new StringFormat { Alignment = StringAlignment.Center };
            var far = new StringFormat { Alignment = StringAlignment.Far };
            g.DrawString(x.Minimum.ToString("0.##"), Font, Brushes.Black, area.Left, area.Bottom + 2);
            g.DrawString(x.Maximum.ToString("0.##"), Font, Brushes.Black, new RectangleF(area.Left, area.Bottom + 2, area.Width, Font.Height), far);
            g.DrawString(x.Title.Text, Font, Brushes.Black, new RectangleF(area.Left, area.Bottom + 4 + Font.Height, area.Width, Font.Height), center);
            g.DrawString(y.Maximum.ToString("0.##"), Font, Brushes.Black, new RectangleF(0, area.Top, area.Left - 2, Font.Height), far);
            g.DrawString(y.Minimum.ToString("0.##"), Font, Brushes.Black, new RectangleF(0, area.Bottom - Font.Height, area.Left - 2, Font.Height), far);
            g.DrawString(y.Title.Text, Font, Brushes.Black, new RectangleF(0, area.Top + area.Height / 2, area.Left - 2, Font.Height), far);
            if (!string.IsNullOrEmpty(Title.Text)) g.DrawString(Title.Text, Font, Brushes.Black, new RectangleF(0, 2, Width, Font.Height), center);

            g.SetClip(area);
            foreach (FreeformPointLineSeries s in ViewXY.FreeformPointLineSeries)
            {
                if (s.LineVisible && s.Points != null && s.Points.Length > 1)
                {
                    var line = new Point[s.Points.Length];
                    for (int i = 0; i < line.Length; i++) line[i] = new Point(s.XAxis.ValueToCoord(s.Points[i].X, true), s.YAxis.ValueToCoord(s.Points[i].Y, true));
                    using (var pen = new Pen(s.LineStyle.Color)) g.DrawLines(pen, line);
                }
                foreach (SeriesEventMarker m in s.SeriesEventMarkers)
                {
                    int px = s.XAxis.ValueToCoord(m.XValue, true), py = s.YAxis.ValueToCoord(m.YValue, true);
                    // Every marker is drawn as an ellipse, whatever Symbol.Shape and GradientFill
                    // hold. Its label is always centred above it, whatever VerticalPosition and
                    // HorizontalAlign say, whereas LightningChart draws the chosen shape and
                    // placement.
                    var r = new Rectangle(px - Math.Max(2, m.Symbol.Width), py - Math.Max(2, m.Symbol.Height), Math.Max(2, m.Symbol.Width) * 2, Math.Max(2, m.Symbol.Height) * 2);
                    using (var fill = new SolidBrush(m.Symbol.Color1)) g.FillEllipse(fill, r);
                    if (m.Symbol.BorderWidth > 0) g.DrawEllipse(Pens.Black, r);
                    using (var text = new SolidBrush(m.Label.Color))
                        g.DrawString(m.Label.Text, Font, text, new RectangleF(px - 100, r.Top - Font.Height - 1, 200, Font.Height), center);
                }
            }
            g.ResetClip();
        }
    }
}

namespace Arction.WinForms.Charting.Views
{
    public class LegendBox
    {
        public bool Visible { get; set; } = true;
    }

    public class ZoomPanOptions
    {
        /// <summary>
        /// The stub handles no mouse input, so these button actions are stored only. LightningChart
        /// zooms or pans when the buttons they name are used.
        /// </summary>
        public UserInteractiveDeviceButtonAction DevicePrimaryButtonAction { get; set; }
        public UserInteractiveDeviceButtonAction DeviceSecondaryButtonAction { get; set; }
    }

    public class ViewXY
    {
        internal readonly LightningChart Chart;

        internal ViewXY(LightningChart chart)
        {
            Chart = chart;
            XAxes = new List<AxisX> { new AxisX(this) };
            YAxes = new List<AxisY> { new AxisY(this) };
            Maps = new Map(this);
        }

        public Padding Margins { get; set; } = new Padding(60, 20, 20, 40);
        public List<LegendBox> LegendBoxes { get; } = new List<LegendBox> { new LegendBox() };
        public ZoomPanOptions ZoomPanOptions { get; } = new ZoomPanOptions();
        public Map Maps { get; }
        public List<AxisX> XAxes { get; }
        public List<AxisY> YAxes { get; }
        public List<FreeformPointLineSeries> FreeformPointLineSeries { get; } = new List<FreeformPointLineSeries>();

        internal Rectangle GraphArea()
        {
            return new Rectangle(Margins.Left, Margins.Top, Math.Max(1, Chart.Width - Margins.Horizontal), Math.Max(1, Chart.Height - Margins.Vertical));
        }

        public bool IsPositionOverGraphArea(int x, int y) { return GraphArea().Contains(x, y); }

        /// <summary>Narrows the chosen axes' ranges by the factor, keeping the value under the point where it is.</summary>
        public void ZoomByFactor(PointInt point, double factor, bool zoomX, bool zoomY, bool keepPoint)
        {
            // keepPoint is ignored here: the value under the point always stays where it is.
            // LightningChart keeps it only when keepPoint is true.
            if (factor <= 0) return;
            double at = 0;
            if (zoomX && XAxes[0].CoordToValue(point.X, ref at, true))
                XAxes[0].SetRange(at - (at - XAxes[0].Minimum) / factor, at + (XAxes[0].Maximum - at) / factor);
            if (zoomY && YAxes[0].CoordToValue(point.Y, ref at, true))
                YAxes[0].SetRange(at - (at - YAxes[0].Minimum) / factor, at + (YAxes[0].Maximum - at) / factor);
        }
    }
}

namespace Arction.WinForms.Charting.Titles
{
    public class TextShadow
    {
        public TextShadowStyle Style { get; set; }
        public Color ContrastColor { get; set; }
    }

    public class LabelStyle
    {
        public Color Color { get; set; } = Color.Black;
        public TextShadow Shadow { get; } = new TextShadow();
    }

    public class ChartTitle
    {
        public string Text { get; set; }
    }

    public class AxisTitle
    {
        public string Text { get; set; }
        public int DistanceToAxis { get; set; }
    }
}

namespace Arction.WinForms.Charting.Axes
{
    public enum AxisValueType { Number, Time, MapCoordsDegMinSecNESW }
    public enum XAxisScrollMode { None }

    public class GridOptions
    {
        public Color Color { get; set; }
    }

    /// <summary>An axis over one side of the graph area: a range of values, mapped linearly onto its pixels.</summary>
    public abstract class AxisBase
    {
        private readonly ViewXY _view;
        private readonly bool _vertical;
        internal AxisBase(ViewXY view, bool vertical) { _view = view; _vertical = vertical; }

        public AxisValueType ValueType { get; set; }
        public GridOptions MajorGrid { get; } = new GridOptions();
        public AxisTitle Title { get; } = new AxisTitle();
        public double Minimum { get; private set; }
        public double Maximum { get; private set; } = 10;

        public void SetRange(double minimum, double maximum)
        {
            Minimum = minimum;
            Maximum = maximum;
            _view.Chart.Changed();
        }

        private void Ends(out double from, out double to)
        {
            Rectangle area = _view.GraphArea();
            from = _vertical ? area.Bottom : area.Left;
            to = _vertical ? area.Top : area.Right;
        }

        /// <summary>The value at a pixel; false where the range is empty or, when asked to, the pixel is off the axis.</summary>
        public bool CoordToValue(int coord, ref double value, bool useDip, bool withinRange = false)
        {
            // useDip is ignored: coord is always read as a pixel of the control. LightningChart
            // reads it in device-independent pixels when useDip is true.
            Ends(out double from, out double to);
            if (Maximum == Minimum) return false;
            double v = Minimum + (coord - from) / (to - from) * (Maximum - Minimum);
            if (withinRange && (v < Math.Min(Minimum, Maximum) || v > Math.Max(Minimum, Maximum))) return false;
            value = v;
            return true;
        }

        public int ValueToCoord(double value, bool useDip)
        {
            Ends(out double from, out double to);
            if (Maximum == Minimum) return (int)from;
            return (int)Math.Round(from + (value - Minimum) / (Maximum - Minimum) * (to - from));
        }
    }

    public class AxisX : AxisBase
    {
        internal AxisX(ViewXY view) : base(view, false) { }
        public XAxisScrollMode ScrollMode { get; set; }
    }

    public class AxisY : AxisBase
    {
        internal AxisY(ViewXY view) : base(view, true) { }
    }
}

namespace Arction.WinForms.Charting.Maps
{
    public class FillStyle
    {
        public Color Color { get; set; }
        public GradientFill GradientFill { get; set; }
    }

    public class LandOptions
    {
        public FillStyle Fill { get; } = new FillStyle();
    }

    public class PopulationCategory
    {
        public LabelStyle LabelStyle { get; } = new LabelStyle();
    }

    public class CityOptions
    {
        public enum CityType { None, Major, All }
        public CityType ShowCities { get; set; }
        public List<PopulationCategory> PopulationCategories { get; } = new List<PopulationCategory>();
    }

    public class MapLayer
    {
        public enum LayerType { Roads, Rivers, Statistical }
        public LayerType Type { get; set; }
        public string Name { get; set; }
        public bool Visible { get; set; }
    }

    /// <summary>The view's map settings. No map data is read, so it has no layers or cities to draw.</summary>
    public class Map
    {
        public enum MapType { USASimple }
        private readonly ViewXY _view;
        internal Map(ViewXY view) { _view = view; }

        public MapType Type { get; set; }
        public string Path { get; set; }
        public string FileName { get; set; }
        public bool AllowUserInteraction { get; set; }
        public LandOptions LandOptions { get; } = new LandOptions();
        public CityOptions CityOptions { get; } = new CityOptions();
        public List<MapLayer> Layers { get; } = new List<MapLayer>();

        /// <summary>Moves the axes so that the longitude and latitude stand in the middle, keeping their spans.</summary>
        public void Center(float longitude, float latitude)
        {
            AxisX x = _view.XAxes[0];
            AxisY y = _view.YAxes[0];
            double halfX = (x.Maximum - x.Minimum) / 2, halfY = (y.Maximum - y.Minimum) / 2;
            x.SetRange(longitude - halfX, longitude + halfX);
            y.SetRange(latitude - halfY, latitude + halfY);
        }
    }
}

namespace Arction.WinForms.Charting.SeriesXY
{
    public struct SeriesPoint
    {
        public double X;
        public double Y;
    }

    public class LineStyle
    {
        public Color Color { get; set; } = Color.Black;
    }

    public class FreeformPointLineSeries
    {
        public FreeformPointLineSeries(ViewXY view, AxisX xAxis, AxisY yAxis) { XAxis = xAxis; YAxis = yAxis; }
        internal AxisX XAxis { get; }
        internal AxisY YAxis { get; }
        public LineStyle LineStyle { get; } = new LineStyle();
        public bool LineVisible { get; set; } = true;
        public bool AllowUserInteraction { get; set; }
        public List<SeriesEventMarker> SeriesEventMarkers { get; } = new List<SeriesEventMarker>();
        public SeriesPoint[] Points { get; set; }
    }
}

namespace Arction.WinForms.Charting.EventMarkers
{
    public class EventMarkerTitle : LabelStyle
    {
        public string Text { get; set; }
        public AlignmentHorizontal HorizontalAlign { get; set; }
    }

    public class PointShapeStyle
    {
        public GradientFillPoint GradientFill { get; set; }
        public Color Color1 { get; set; } = Color.Red;
        public SeriesMarkerPointShape Shape { get; set; }
        public int BorderWidth { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
    }

    public class SeriesEventMarker
    {
        public SeriesEventMarker(FreeformPointLineSeries series) { }
        public EventMarkerTitle Label { get; } = new EventMarkerTitle();
        public double XValue { get; set; }
        public double YValue { get; set; }
        public PointShapeStyle Symbol { get; } = new PointShapeStyle();
        public SeriesEventMarkerVerticalPosition VerticalPosition { get; set; }
        public Highlight Highlight { get; set; }
    }
}
