// Stand-in for ComponentOne FlexChart annotations (namespace C1.Win.Chart.Annotation) as part 005 calls them:
// layers of lines, circles, polygons and texts that the chart draws over its plot area.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace C1.Win.Chart.Annotation
{
    /// <summary>What an annotation's coordinates are: pixels, data values, or fractions of the chart.</summary>
    public enum AnnotationAttachment { Absolute, DataCoordinate, Relative }
    public enum AnnotationPosition { Center, Top, Bottom, Left, Right }

    /// <summary>A set of annotations drawn on a chart, in the order the layers were made.</summary>
    public class AnnotationLayer
    {
        public AnnotationLayer(FlexChart chart)
        {
            Chart = chart;
            Annotations = new AnnotationCollection(chart);
            chart.Layers.Add(this);
            chart.Changed();
        }

        public FlexChart Chart { get; }
        public AnnotationCollection Annotations { get; }
    }

    public class AnnotationCollection : IEnumerable<AnnotationBase>
    {
        private readonly List<AnnotationBase> _items = new List<AnnotationBase>();
        private readonly FlexChart _chart;
        internal AnnotationCollection(FlexChart chart) { _chart = chart; }

        public int Count => _items.Count;
        public AnnotationBase this[int index] => _items[index];
        public void Add(AnnotationBase annotation) { _items.Add(annotation); _chart.Changed(); }
        public bool Remove(AnnotationBase annotation) { bool removed = _items.Remove(annotation); _chart.Changed(); return removed; }
        public void Clear() { _items.Clear(); _chart.Changed(); }
        public IEnumerator<AnnotationBase> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class AnnotationBase
    {
        public AnnotationAttachment Attachment { get; set; } = AnnotationAttachment.Absolute;
        public PointF Location { get; set; }
        public AnnotationPosition Position { get; set; } = AnnotationPosition.Center;
        public ChartStyle Style { get; } = new ChartStyle();
        public string TooltipText { get; set; }

        /// <summary>A point of this annotation on the control.</summary>
        internal PointF Map(PointF p, FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            switch (Attachment)
            {
                case AnnotationAttachment.DataCoordinate: return chart.ToScreen(p, plot);
                case AnnotationAttachment.Relative: return new PointF(bounds.X + p.X * bounds.Width, bounds.Y + p.Y * bounds.Height);
                default: return p;
            }
        }

        internal abstract void Draw(Graphics g, FlexChart chart, RectangleF plot, Rectangle bounds);
        internal virtual IEnumerable<PointF> DataPoints() { yield return Location; }
        internal virtual bool HitTest(Point p, FlexChart chart, RectangleF plot, Rectangle bounds) => false;

        protected Pen StrokePen(Color fallback) => new Pen(Style.StrokeColor.IsEmpty ? fallback : Style.StrokeColor, Math.Max(0.5f, Style.StrokeWidth));
    }

    /// <summary>An annotation with an outline, a fill and optional content text.</summary>
    public abstract class Shape : AnnotationBase
    {
        protected Shape(string content) { Content = content ?? ""; }

        public string Content { get; set; }
        public ChartStyle ContentStyle { get; } = new ChartStyle();

        internal abstract GraphicsPath Outline(FlexChart chart, RectangleF plot, Rectangle bounds);
        internal virtual PointF ContentPoint(FlexChart chart, RectangleF plot, Rectangle bounds) => Map(Location, chart, plot, bounds);

        internal override void Draw(Graphics g, FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            using (var path = Outline(chart, plot, bounds))
            {
                if (!Style.FillColor.IsEmpty && path.PointCount > 2)
                    using (var fill = new SolidBrush(Style.FillColor)) g.FillPath(fill, path);
                using (var pen = StrokePen(Color.Black)) g.DrawPath(pen, path);
            }
            if (Content.Length == 0) return;
            var font = ContentStyle.Font ?? chart.Font;
            var at = ContentPoint(chart, plot, bounds);
            var size = TextRenderer.MeasureText(Content, font);
            TextRenderer.DrawText(g, Content, font, new Point((int)(at.X - size.Width / 2), (int)(at.Y - size.Height / 2)),
                ContentStyle.StrokeColor.IsEmpty ? chart.ForeColor : ContentStyle.StrokeColor);
        }

        internal override bool HitTest(Point p, FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            using (var path = Outline(chart, plot, bounds)) return path.IsVisible(p);
        }
    }

    /// <summary>A circle of Radius pixels around Location.</summary>
    public class Circle : Shape
    {
        public Circle(string content, float radius) : base(content) { Radius = radius; }
        public float Radius { get; set; }

        internal override GraphicsPath Outline(FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            var c = Map(Location, chart, plot, bounds);
            if (Position == AnnotationPosition.Top) c.Y -= Radius;
            else if (Position == AnnotationPosition.Bottom) c.Y += Radius;
            else if (Position == AnnotationPosition.Left) c.X -= Radius;
            else if (Position == AnnotationPosition.Right) c.X += Radius;
            var path = new GraphicsPath();
            path.AddEllipse(c.X - Radius, c.Y - Radius, 2 * Radius, 2 * Radius);
            return path;
        }
    }

    /// <summary>A closed outline through Points; its content text sits at ContentCenter.</summary>
    public class Polygon : Shape
    {
        public Polygon(string content) : base(content) { }
        public List<PointF> Points { get; } = new List<PointF>();
        public PointF ContentCenter { get; set; }

        internal override GraphicsPath Outline(FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            var path = new GraphicsPath();
            if (Points.Count > 1) path.AddPolygon(Points.Select(p => Map(p, chart, plot, bounds)).ToArray());
            return path;
        }

        internal override PointF ContentPoint(FlexChart chart, RectangleF plot, Rectangle bounds) => Map(ContentCenter, chart, plot, bounds);
        internal override IEnumerable<PointF> DataPoints() => Points;
    }

    /// <summary>A straight line from Start to End.</summary>
    public class Line : Shape
    {
        public Line(string content, PointF start, PointF end) : base(content) { Start = start; End = end; Location = start; }
        public PointF Start { get; set; }
        public PointF End { get; set; }

        internal override GraphicsPath Outline(FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            var path = new GraphicsPath();
            path.AddLine(Map(Start, chart, plot, bounds), Map(End, chart, plot, bounds));
            return path;
        }

        internal override PointF ContentPoint(FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            var a = Map(Start, chart, plot, bounds);
            var b = Map(End, chart, plot, bounds);
            return new PointF((a.X + b.X) / 2, (a.Y + b.Y) / 2);
        }

        internal override IEnumerable<PointF> DataPoints() { yield return Start; yield return End; }
    }

    /// <summary>A text at Location; Position says on which side of the point it stands.</summary>
    public class Text : AnnotationBase
    {
        public Text(string text) { Content = text ?? ""; }
        public string Content { get; set; }

        private Rectangle Box(Graphics g, FlexChart chart, RectangleF plot, Rectangle bounds, Font font)
        {
            var at = Map(Location, chart, plot, bounds);
            var size = TextRenderer.MeasureText(Content, font);
            float x = at.X - size.Width / 2f, y = at.Y - size.Height / 2f;
            switch (Position)
            {
                case AnnotationPosition.Top: y = at.Y - size.Height; break;
                case AnnotationPosition.Bottom: y = at.Y; break;
                case AnnotationPosition.Left: x = at.X - size.Width; break;
                case AnnotationPosition.Right: x = at.X; break;
            }
            return new Rectangle((int)x, (int)y, size.Width, size.Height);
        }

        internal override void Draw(Graphics g, FlexChart chart, RectangleF plot, Rectangle bounds)
        {
            var font = Style.Font ?? chart.Font;
            TextRenderer.DrawText(g, Content, font, Box(g, chart, plot, bounds, font).Location, Style.StrokeColor.IsEmpty ? chart.ForeColor : Style.StrokeColor);
        }

        internal override bool HitTest(Point p, FlexChart chart, RectangleF plot, Rectangle bounds) =>
            Box(null, chart, plot, bounds, Style.Font ?? chart.Font).Contains(p);
    }
}
