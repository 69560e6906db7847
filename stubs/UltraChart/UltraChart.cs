// Stand-in for the Infragistics UltraChart control (namespace Infragistics.Win.UltraWinChart) as part 014's gear chart
// (ChartWithNavigation, ChartWithNavigationActuator) calls it: plain. The control keeps the settings the designer and
// the code give it; on paint it maps its axis ranges onto the plot area and, once data is bound, puts a point set for
// each row of its scatter data into a scene, raises FillSceneGraph so the caller can add or change primitives, and
// draws the scene with GDI+.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.UltraChart.Core;
using Infragistics.UltraChart.Core.Primitives;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Events;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.Win.UltraWinChart
{
    public class UltraChart : Control, ISupportInitialize
    {
        public UltraChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Annotations = new AnnotationsAppearance(this);
        }

        public ChartType ChartType { get; set; }
        public AxisAppearance Axis { get; } = new AxisAppearance();
        public ColorAppearance ColorModel { get; } = new ColorAppearance();
        public EffectsAppearance Effects { get; } = new EffectsAppearance();
        public TitleAppearance TitleLeft { get; } = new TitleAppearance();
        public TitleAppearance TitleBottom { get; } = new TitleAppearance();
        /// <summary>
        /// These tooltip settings are only stored; this stub never shows a tooltip, unlike
        /// UltraChart, which shows one when the pointer rests on a data item.
        /// </summary>
        public TooltipsAppearance Tooltips { get; } = new TooltipsAppearance();
        public AnnotationsAppearance Annotations { get; }
        public ScatterChartAppearance ScatterChart { get; } = new ScatterChartAppearance();
        public ChartDataAppearance Data { get; } = new ChartDataAppearance();
        public object DataSource { get; set; }

        /// <summary>
        /// This event is declared but never raised in this stub, unlike UltraChart, which raises it
        /// when the user clicks a data item.
        /// </summary>
        public event ChartDataEventHandler ChartDataClicked;
        public event FillSceneGraphEventHandler FillSceneGraph;

        public void DataBind() { Invalidate(); }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        /// <summary>The plot area: the control less twice each axis extent and the axis margins, as the code measures it.</summary>
        private Rectangle PlotArea()
        {
            int left = Axis.X.Extent + (int)Axis.X.Margin.Near.Value, top = Axis.Y.Extent + (int)Axis.Y.Margin.Far.Value;
            int w = Width - Axis.X.Extent * 2 - (int)(Axis.X.Margin.Near.Value + Axis.X.Margin.Far.Value);
            int h = Height - Axis.Y.Extent * 2 - (int)(Axis.Y.Margin.Near.Value + Axis.Y.Margin.Far.Value);
            return new Rectangle(left, top, Math.Max(1, w), Math.Max(1, h));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Rectangle plot = PlotArea();
            Color back = Axis.PE.Fill.IsEmpty ? Axis.BackColor : Axis.PE.Fill;
            if (!back.IsEmpty) using (var b = new SolidBrush(back)) g.FillRectangle(b, plot);
            g.DrawRectangle(Pens.Gray, plot);

            var xAxis = new LinearAxis(Axis.X, plot.Left, plot.Right);
            var yAxis = new LinearAxis(Axis.Y, plot.Bottom, plot.Top);
            DrawLabels(g, plot);
            // Until data is bound there is nothing to chart: no scene is built and FillSceneGraph is not raised.
            if (DataSource == null) return;

            var scene = new SceneGraph();
            var table = DataSource as DataTable;
            if (table != null && ScatterChart.ColumnX >= 0 && ScatterChart.ColumnY >= 0)
            {
                for (int i = 0; i < table.Rows.Count; i++)
                {
                    DataRow r = table.Rows[i];
                    if (r.RowState == DataRowState.Deleted || r.RowState == DataRowState.Detached) continue;
                    if (r[ScatterChart.ColumnX] is DBNull || r[ScatterChart.ColumnY] is DBNull) continue;
                    var p = new DataPoint(xAxis.Map(Convert.ToDouble(r[ScatterChart.ColumnX])), yAxis.Map(Convert.ToDouble(r[ScatterChart.ColumnY])));
                    scene.Add(new PointSet(new[] { p }, ScatterChart.Icon, SymbolIconSize.Medium) { Row = i, Chart = ChartType });
                }
            }
            FillSceneGraph?.Invoke(this, new FillSceneGraphEventArgs(scene, new Hashtable { { "X", xAxis }, { "Y", yAxis } }, new ChartCore()));

            g.SetClip(plot);
            foreach (Primitive prim in scene) if (prim.Visible) prim.Draw(g);
            g.ResetClip();
            foreach (BoxAnnotation a in Annotations) if (a.Visible) a.Draw(g);
        }

        /// <summary>
        /// Only the minimum and maximum of each axis range are labelled here, always with the
        /// format "0.##" and ignoring ItemFormatString and the label orientation, unlike
        /// UltraChart, which labels each tick mark using the item format string.
        /// </summary>
        private void DrawLabels(Graphics g, Rectangle plot)
        {
            using (var f = new Font(Font.FontFamily, 7.5f))
            {
                if (Axis.X.Visible && Axis.X.Labels.Visible)
                {
                    g.DrawString(Axis.X.RangeMin.ToString("0.##"), f, Brushes.Black, plot.Left, plot.Bottom + 2);
                    string max = Axis.X.RangeMax.ToString("0.##");
                    g.DrawString(max, f, Brushes.Black, plot.Right - g.MeasureString(max, f).Width, plot.Bottom + 2);
                }
                if (Axis.Y.Visible && Axis.Y.Labels.Visible)
                {
                    var far = new StringFormat { Alignment = StringAlignment.Far };
                    g.DrawString(Axis.Y.RangeMin.ToString("0.##"), f, Brushes.Black, new RectangleF(0, plot.Bottom - f.Height, plot.Left - 2, f.Height), far);
                    g.DrawString(Axis.Y.RangeMax.ToString("0.##"), f, Brushes.Black, new RectangleF(0, plot.Top, plot.Left - 2, f.Height), far);
                }
            }
            var center = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Far };
            if (TitleBottom.Visible && !string.IsNullOrEmpty(TitleBottom.Text))
                g.DrawString(TitleBottom.Text, Font, Brushes.Black, new RectangleF(plot.Left, plot.Bottom, plot.Width, Height - plot.Bottom), center);
            if (TitleLeft.Visible && !string.IsNullOrEmpty(TitleLeft.Text))
            {
                var state = g.Save();
                g.TranslateTransform(0, plot.Top + plot.Height / 2f);
                g.RotateTransform(-90);
                g.DrawString(TitleLeft.Text, Font, Brushes.Black, new RectangleF(-plot.Height / 2f, 0, plot.Height, plot.Left), new StringFormat { Alignment = StringAlignment.Center });
                g.Restore(state);
            }
        }

        /// <summary>Maps data values of one axis onto pixels between two ends of the plot area, and back.</summary>
        private sealed class LinearAxis : IAdvanceAxis
        {
            private readonly double _min, _span, _from, _to;
            internal LinearAxis(AxisItem item, double from, double to)
            {
                _min = item.RangeMin;
                _span = item.RangeMax - item.RangeMin;
                if (_span == 0 || double.IsNaN(_span) || double.IsInfinity(_span)) _span = 1;
                _from = from;
                _to = to;
            }
            public double Map(double value) { return _from + (value - _min) / _span * (_to - _from); }
            public double MapInverse(double pixel) { return _min + (pixel - _from) / (_to - _from) * _span; }
        }
    }

    public delegate void ChartDataEventHandler(object sender, ChartDataEventArgs e);
    public delegate void FillSceneGraphEventHandler(object sender, FillSceneGraphEventArgs e);

    public class AxisAppearance
    {
        public Color BackColor { get; set; }
        public PaintElement PE { get; set; } = new PaintElement();
        public AxisItem X { get; } = new AxisItem();
        public AxisItem X2 { get; } = new AxisItem();
        public AxisItem Y { get; } = new AxisItem();
        public AxisItem Y2 { get; } = new AxisItem();
        public AxisItem Z { get; } = new AxisItem();
        public AxisItem Z2 { get; } = new AxisItem();
    }

    public class AxisItem
    {
        public int Extent { get; set; }
        public bool Visible { get; set; } = true;
        public double RangeMin { get; set; }
        public double RangeMax { get; set; }
        public AxisRangeType RangeType { get; set; }
        public AxisTickStyle TickmarkStyle { get; set; }
        public AxisLabelAppearance Labels { get; } = new AxisLabelAppearance();
        /// <summary>
        /// Grid line settings are kept but never drawn by this stub, whatever Visible says, unlike
        /// UltraChart, which draws visible grid lines across the plot.
        /// </summary>
        public GridLinesAppearance MajorGridLines { get; } = new GridLinesAppearance();
        public GridLinesAppearance MinorGridLines { get; } = new GridLinesAppearance();
        public AxisMargins Margin { get; } = new AxisMargins();
    }

    public class AxisMargins
    {
        public AxisMargin Near { get; } = new AxisMargin();
        public AxisMargin Far { get; } = new AxisMargin();
    }

    public class AxisMargin
    {
        public double Value { get; set; }
    }

    public class LabelLayout
    {
        public AxisLabelLayoutBehaviors Behavior { get; set; }
    }

    public class LabelAppearance
    {
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
        public TextOrientation Orientation { get; set; }
        public LabelLayout Layout { get; } = new LabelLayout();
    }

    public class AxisLabelAppearance : LabelAppearance
    {
        public string ItemFormatString { get; set; }
        public bool Visible { get; set; } = true;
        public SeriesLabelsAppearance SeriesLabels { get; } = new SeriesLabelsAppearance();
    }

    public class SeriesLabelsAppearance : LabelAppearance
    {
        public string FormatString { get; set; }
    }

    public class GridLinesAppearance
    {
        public byte AlphaLevel { get; set; }
        public Color Color { get; set; }
        public LineDrawStyle DrawStyle { get; set; }
        public bool Visible { get; set; }
    }

    public class ColorAppearance
    {
        public byte AlphaLevel { get; set; }
        public Color ColorBegin { get; set; }
        public Color ColorEnd { get; set; }
        public ColorModels ModelStyle { get; set; }
    }

    public class EffectsAppearance
    {
        public List<object> Effects { get; } = new List<object>();
    }

    public class TitleAppearance
    {
        public string Text { get; set; }
        public bool Visible { get; set; }
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
    }

    public class TooltipsAppearance
    {
        public Color HighlightFillColor { get; set; }
        public Color HighlightOutlineColor { get; set; }
        public string FormatString { get; set; }
        public TooltipStyle Format { get; set; }
    }

    public class ScatterChartAppearance
    {
        public SymbolIcon Icon { get; set; }
        public int ColumnX { get; set; } = -1;
        public int ColumnY { get; set; } = -1;
        public int GroupByColumn { get; set; }
        public bool UseGroupByColumn { get; set; }
    }

    public class ChartDataAppearance
    {
        public int RowLabelsColumn { get; set; } = -1;
        public bool ZeroAligned { get; set; }
    }

    /// <summary>The chart's annotations; each one added repaints the chart when it is invalidated.</summary>
    public class AnnotationsAppearance : IEnumerable<BoxAnnotation>
    {
        private readonly List<BoxAnnotation> _items = new List<BoxAnnotation>();
        private readonly Control _owner;
        internal AnnotationsAppearance(Control owner) { _owner = owner; }

        public void Add(BoxAnnotation annotation)
        {
            annotation.Owner = _owner;
            _items.Add(annotation);
        }

        public IEnumerator<BoxAnnotation> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
