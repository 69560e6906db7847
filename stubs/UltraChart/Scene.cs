// Stand-in for the Infragistics UltraChart scene graph, primitives, layers, appearance and style types
// (namespaces Infragistics.UltraChart.*) as part 014's ChartWithNavigation, ChartWithNavigationActuator and TireLayer
// call them: plain. Primitives hold pixel geometry and a paint element and draw themselves with GDI+.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.UltraChart.Core.Layers;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Shared.Styles
{
    public enum ChartType { ScatterChart }
    public enum AxisLabelLayoutBehaviors { Auto }
    public enum TextOrientation { Horizontal, VerticalLeftFacing }
    public enum LineDrawStyle { Solid }
    public enum ColorModels { CustomLinear }
    public enum LocationType { Pixels }
    public enum AxisRangeType { Automatic, Custom }
    public enum AxisTickStyle { Percentage, Smart }
    public enum SymbolIcon { Plus, Circle, Square, Rectangle }
    public enum SymbolIconSize { SizeXXSmall, Medium, SizeLarge }
    public enum TooltipStyle { DataValueXnY }
}

namespace Infragistics.UltraChart.Shared.Events
{
    using Infragistics.UltraChart.Core;

    public class ChartDataEventArgs : EventArgs { }

    public class FillSceneGraphEventArgs : EventArgs
    {
        public FillSceneGraphEventArgs(SceneGraph sceneGraph, Hashtable grid, ChartCore chartCore)
        {
            SceneGraph = sceneGraph;
            Grid = grid;
            ChartCore = chartCore;
        }
        public SceneGraph SceneGraph { get; }
        /// <summary>The axes of the plot under the keys "X" and "Y", each an IAdvanceAxis.</summary>
        public Hashtable Grid { get; }
        public ChartCore ChartCore { get; }
    }
}

namespace Infragistics.UltraChart.Resources
{
    public interface IChartComponent { }
}

namespace Infragistics.UltraChart.Data
{
    public interface IChartData { }
}

namespace Infragistics.UltraChart.Core.ColorModel
{
    public interface IColorModel { }
}

namespace Infragistics.UltraChart.Core.Layers
{
    using Infragistics.UltraChart.Core.ColorModel;
    using Infragistics.UltraChart.Data;
    using Infragistics.UltraChart.Resources;

    public interface ILayer
    {
        IColorModel ChartColorModel { get; set; }
        IChartComponent ChartComponent { get; set; }
        ChartCore ChartCore { get; set; }
        IChartData ChartData { get; set; }
        Hashtable Grid { get; set; }
        string LayerID { get; set; }
        Rectangle OuterBound { get; set; }
        bool Visible { get; set; }
        string GetDataInvalidMessage();
        Rectangle GetInnerBounds();
        void FillSceneGraph(SceneGraph scene);
    }
}

namespace Infragistics.UltraChart.Core
{
    using Infragistics.UltraChart.Core.Primitives;

    /// <summary>An axis of the plot: data value to pixel and back.</summary>
    public interface IAdvanceAxis
    {
        double Map(double value);
        double MapInverse(double pixel);
    }

    /// <summary>The primitives to draw, in drawing order.</summary>
    public class SceneGraph : IEnumerable<Primitive>
    {
        private readonly List<Primitive> _items = new List<Primitive>();
        public void Add(Primitive primitive) { _items.Add(primitive); }
        public IEnumerator<Primitive> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class ChartCore
    {
        /// <summary>The chart's own layer; this chart draws no layers, so there is none.</summary>
        public ILayer GetChartLayer() { return null; }
    }
}

namespace Infragistics.UltraChart.Core.Primitives
{
    [Flags]
    public enum PCaps { None = 0, HitTest = 1, Skin = 2 }

    public abstract class Primitive
    {
        public PaintElement PE { get; set; } = new PaintElement();
        public bool Visible { get; set; } = true;
        public int Row { get; set; }
        public int Column { get; set; }
        public ILayer Layer { get; set; }
        public ChartType Chart { get; set; }
        public object Value { get; set; }
        /// <summary>
        /// This stub never reads Caps, so a primitive flagged HitTest gets no mouse handling here,
        /// whereas UltraChart uses that flag to let the primitive answer clicks and tooltips.
        /// </summary>
        public PCaps Caps { get; set; }
        internal abstract void Draw(Graphics g);

        internal void FillAndStroke(Graphics g, Action<Brush> fill, Action<Pen> stroke)
        {
            if (!PE.Fill.IsEmpty) using (var b = new SolidBrush(PE.Fill)) fill(b);
            if (!PE.Stroke.IsEmpty) using (var p = new Pen(PE.Stroke, Math.Max(1, PE.StrokeWidth))) stroke(p);
        }
    }

    public class Box : Primitive
    {
        private readonly Rectangle _rect;
        public Box(Rectangle rect) { _rect = rect; }
        internal override void Draw(Graphics g) { FillAndStroke(g, b => g.FillRectangle(b, _rect), p => g.DrawRectangle(p, _rect)); }
    }

    /// <summary>An ellipse in the box at <c>location</c> whose width and height are the two parts of <c>size</c>.</summary>
    public class Ellipse : Primitive
    {
        private readonly Rectangle _rect;
        public Ellipse(Point location, Point size) { _rect = new Rectangle(location.X, location.Y, size.X, size.Y); }
        internal override void Draw(Graphics g) { FillAndStroke(g, b => g.FillEllipse(b, _rect), p => g.DrawEllipse(p, _rect)); }
    }

    public class Text : Primitive
    {
        private readonly Point _location;
        private readonly string _text;
        public Text(Point location, string text) { _location = location; _text = text; }
        internal override void Draw(Graphics g)
        {
            using (var b = new SolidBrush(PE.Fill.IsEmpty ? Color.Black : PE.Fill)) g.DrawString(_text, Control.DefaultFont, b, _location);
        }
    }

    public class DataPoint
    {
        public DataPoint(double x, double y) { X = x; Y = y; }
        public double X { get; }
        public double Y { get; }
    }

    /// <summary>Markers at pixel points.</summary>
    public class PointSet : Primitive
    {
        private readonly DataPoint[] _points;
        public PointSet(DataPoint[] points, SymbolIcon icon, SymbolIconSize iconSize)
        {
            _points = points;
            this.icon = icon;
            this.iconSize = iconSize;
            PE.Stroke = Color.Black;
        }
        public SymbolIcon icon { get; set; }
        public SymbolIconSize iconSize { get; set; }

        internal override void Draw(Graphics g)
        {
            int half = iconSize == SymbolIconSize.SizeLarge ? 6 : iconSize == SymbolIconSize.Medium ? 4 : 1;
            foreach (DataPoint p in _points)
            {
                var r = new Rectangle((int)p.X - half, (int)p.Y - half, half * 2, half * 2);
                if (icon == SymbolIcon.Plus)
                    FillAndStroke(g, b => { }, pen => { g.DrawLine(pen, r.Left, (int)p.Y, r.Right, (int)p.Y); g.DrawLine(pen, (int)p.X, r.Top, (int)p.X, r.Bottom); });
                else if (icon == SymbolIcon.Circle)
                    FillAndStroke(g, b => g.FillEllipse(b, r), pen => g.DrawEllipse(pen, r));
                else
                    FillAndStroke(g, b => g.FillRectangle(b, r), pen => g.DrawRectangle(pen, r));
            }
        }
    }
}

namespace Infragistics.UltraChart.Resources.Appearance
{
    public class PaintElement
    {
        public Color Fill { get; set; }
        public Color Stroke { get; set; }
        public int StrokeWidth { get; set; } = 1;
    }

    public class GradientEffect { }
    public class ChartArea { }
    public class XYSeries { }

    public class Location
    {
        public double LocationX { get; set; }
        public double LocationY { get; set; }
        public LocationType Type { get; set; }
    }

    /// <summary>A box centred on its location, in pixels, with an optional text.</summary>
    public class BoxAnnotation
    {
        internal Control Owner;
        public Location Location { get; } = new Location();
        public PaintElement PE { get; } = new PaintElement();
        public bool Visible { get; set; } = true;
        public string Text { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }

        public void Invalidate() { Owner?.Invalidate(); }

        internal void Draw(Graphics g)
        {
            var r = new Rectangle((int)Location.LocationX - Width / 2, (int)Location.LocationY - Height / 2, Width, Height);
            using (var p = new Pen(PE.Stroke.IsEmpty ? Color.Black : PE.Stroke)) g.DrawRectangle(p, r);
            if (!string.IsNullOrEmpty(Text)) g.DrawString(Text, Control.DefaultFont, Brushes.Black, r.Location);
        }
    }
}
