// Stand-in for SpreadsheetLight's charts (namespace SpreadsheetLight.Charts) as part 015's ISMReport calls them: a
// scatter chart over a block of cells (first column the X values, each further column a series, a first row of text
// the series names), with its series' marker and line, title, axis titles and bounds, legend, borders and position,
// written as DrawingML chart parts through DocumentFormat.OpenXml.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DocumentFormat.OpenXml;
using C = DocumentFormat.OpenXml.Drawing.Charts;
using A = DocumentFormat.OpenXml.Drawing;
using Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet;

namespace SpreadsheetLight.Charts
{
    public enum SLScatterChartType { ScatterWithStraightLinesAndMarkers }

    /// <summary>A line: its width in points and a solid colour, either given or from the theme.</summary>
    public class SLLinePropertiesType
    {
        private Color? _color;
        private SLThemeColorIndexValues? _themeColor;
        private decimal _transparency;

        public decimal Width { get; set; } = 0.75m;

        public void SetSolidLine(Color color, decimal transparency) { _color = color; _themeColor = null; _transparency = transparency; }
        /// <summary>
        /// The brightness argument is ignored, and Solid writes every theme colour as the Text1
        /// scheme colour whatever index is given. SpreadsheetLight writes the chosen theme colour,
        /// adjusted by the brightness.
        /// </summary>
        public void SetSolidLine(SLThemeColorIndexValues color, double brightness, decimal transparency) { _themeColor = color; _color = null; _transparency = transparency; }

        internal A.Outline ToOutline()
        {
            var line = new A.Outline { Width = (int)(Width * 12700) };
            OpenXmlElement fill = SLFill.Solid(_color, _themeColor, _transparency);
            if (fill != null) line.Append(fill);
            return line;
        }
    }

    public class SLFill
    {
        private Color? _color;
        private decimal _transparency;

        public void SetSolidFill(Color color, decimal transparency) { _color = color; _transparency = transparency; }

        internal OpenXmlElement ToFill() { return Solid(_color, null, _transparency); }

        internal static OpenXmlElement Solid(Color? color, SLThemeColorIndexValues? theme, decimal transparency)
        {
            OpenXmlElement clr;
            if (color.HasValue) clr = new A.RgbColorModelHex { Val = $"{color.Value.R:X2}{color.Value.G:X2}{color.Value.B:X2}" };
            else if (theme.HasValue) clr = new A.SchemeColor { Val = A.SchemeColorValues.Text1 };
            else return null;
            if (transparency > 0) clr.Append(new A.Alpha { Val = (int)((100 - transparency) * 1000) });
            return new A.SolidFill(clr);
        }
    }

    public class SLMarker
    {
        public byte Size { get; set; } = 5;
        public C.MarkerStyleValues? Symbol { get; set; }
        public SLFill Fill { get; } = new SLFill();
        public SLLinePropertiesType Line { get; } = new SLLinePropertiesType();
    }

    public class SLDataSeriesOptions
    {
        public SLMarker Marker { get; } = new SLMarker();
        public SLLinePropertiesType Line { get; } = new SLLinePropertiesType();
    }

    /// <summary>A title of rich text, upright or turned a quarter left.</summary>
    public class SLTitle
    {
        private SLRstType _text;
        private bool _rotated;

        public void SetTitle(SLRstType text) { _text = text; }
        public void SetTextRotated270Degrees() { _rotated = true; }

        internal C.Title ToTitle()
        {
            var paragraph = new A.Paragraph();
            foreach (var run in _text?.Runs ?? Enumerable.Empty<KeyValuePair<string, SLFont>>())
            {
                var props = new A.RunProperties { Bold = run.Value.Bold, Italic = run.Value.Italic };
                if (run.Value.FontSize > 0) props.FontSize = (int)(run.Value.FontSize * 100);
                if (run.Value.FontName != null) props.Append(new A.LatinFont { Typeface = run.Value.FontName });
                paragraph.Append(new A.Run(props, new A.Text(run.Key)));
            }
            var body = new A.BodyProperties();
            if (_rotated) { body.Rotation = -5400000; body.Vertical = A.TextVerticalValues.Horizontal; }
            return new C.Title(new C.ChartText(new C.RichText(body, new A.ListStyle(), paragraph)), new C.Overlay { Val = false });
        }
    }

    public class SLPlotArea
    {
        public SLLinePropertiesType Border { get; } = new SLLinePropertiesType();
    }

    /// <summary>An axis of values; the bounds left unset are chosen by the reader.</summary>
    public class SLValueAxis
    {
        public SLTitle Title { get; } = new SLTitle();
        public bool ShowTitle { get; set; }
        public double? Minimum { get; set; }
        public double? Maximum { get; set; }
    }

    /// <summary>The horizontal axis; a scatter chart's holds values too, with bounds of their own.</summary>
    public class SLTextAxis
    {
        public SLTitle Title { get; } = new SLTitle();
        public bool ShowTitle { get; set; }
        public double? MinimumValue { get; set; }
        public double? MaximumValue { get; set; }
    }

    public class SLChart
    {
        private readonly Worksheet _sheet;
        private readonly int _top, _left, _bottom, _right;
        private readonly Dictionary<int, SLDataSeriesOptions> _series = new Dictionary<int, SLDataSeriesOptions>();
        private bool _showTitle = true, _showLegend = true;
        private int _fromRow, _fromColumn, _toRow, _toColumn;

        internal SLChart(Worksheet sheet, int top, int left, int bottom, int right)
        {
            _sheet = sheet;
            _top = top;
            _left = left;
            _bottom = bottom;
            _right = right;
            SetChartPosition(top, right + 1, top + 15, right + 9);
        }

        public SLTitle Title { get; } = new SLTitle();
        public SLTextAxis PrimaryTextAxis { get; } = new SLTextAxis();
        public SLValueAxis PrimaryValueAxis { get; } = new SLValueAxis();
        public SLPlotArea PlotArea { get; } = new SLPlotArea();
        public SLLinePropertiesType Border { get; } = new SLLinePropertiesType();

        /// <summary>The one type the callers ask for: lines between the points, with markers.</summary>
        public void SetChartType(SLScatterChartType chartType) { }
        public void ShowChartTitle(bool show) { _showTitle = show; }
        public void HideChartLegend() { _showLegend = false; }

        /// <summary>The options of a series, numbered from 1.</summary>
        public SLDataSeriesOptions GetDataSeriesOptions(int dataSeriesIndex)
        {
            if (!_series.TryGetValue(dataSeriesIndex, out SLDataSeriesOptions options)) _series[dataSeriesIndex] = options = new SLDataSeriesOptions();
            return options;
        }

        public bool SetDataSeriesOptions(int dataSeriesIndex, SLDataSeriesOptions options)
        {
            _series[dataSeriesIndex] = options;
            return true;
        }

        /// <summary>The chart covers the rows from top to bottom and the columns from left to right, all counted from 1.</summary>
        public void SetChartPosition(double topRow, double leftColumn, double bottomRow, double rightColumn)
        {
            // Any fraction of a row or column is dropped here, and ToAnchor writes zero offsets,
            // so the chart always snaps to whole cells. SpreadsheetLight takes a fractional
            // position as a point part-way into the cell.
            _fromRow = (int)topRow - 1;
            _fromColumn = (int)leftColumn - 1;
            _toRow = (int)bottomRow;
            _toColumn = (int)rightColumn;
        }

        private string Range(int column, int fromRow, int toRow)
        {
            string col = "$" + SLDocument.ColumnName(column) + "$";
            return "'" + _sheet.Name.Replace("'", "''") + "'!" + col + fromRow + ":" + col + toRow;
        }

        internal C.ChartSpace ToChartSpace()
        {
            bool header = Enumerable.Range(_left + 1, Math.Max(0, _right - _left)).Any(c => _sheet.Value(_top, c) is string);
            int first = header ? _top + 1 : _top;
            var scatter = new C.ScatterChart(new C.ScatterStyle { Val = C.ScatterStyleValues.LineMarker }, new C.VaryColors { Val = false });
            for (int column = _left + 1, index = 1; column <= _right; column++, index++)
            {
                SLDataSeriesOptions options = GetDataSeriesOptions(index);
                var series = new C.ScatterChartSeries(new C.Index { Val = (uint)(index - 1) }, new C.Order { Val = (uint)(index - 1) });
                if (header) series.Append(new C.SeriesText(new C.StringReference(new C.Formula(Range(column, _top, _top).Split(':')[0]))));
                series.Append(new C.ChartShapeProperties(options.Line.ToOutline()));
                var marker = new C.Marker();
                if (options.Marker.Symbol.HasValue) marker.Append(new C.Symbol { Val = options.Marker.Symbol.Value });
                marker.Append(new C.Size { Val = options.Marker.Size });
                var markerShape = new C.ChartShapeProperties();
                OpenXmlElement fill = options.Marker.Fill.ToFill();
                if (fill != null) markerShape.Append(fill);
                markerShape.Append(options.Marker.Line.ToOutline());
                marker.Append(markerShape);
                series.Append(marker);
                series.Append(new C.XValues(new C.NumberReference(new C.Formula(Range(_left, first, _bottom)))));
                series.Append(new C.YValues(new C.NumberReference(new C.Formula(Range(column, first, _bottom)))));
                series.Append(new C.Smooth { Val = false });
                scatter.Append(series);
            }
            scatter.Append(new C.AxisId { Val = 1 }, new C.AxisId { Val = 2 });

            var plotArea = new C.PlotArea(new C.Layout(), scatter,
                Axis(1, 2, C.AxisPositionValues.Bottom, PrimaryTextAxis.MinimumValue, PrimaryTextAxis.MaximumValue, PrimaryTextAxis.ShowTitle ? PrimaryTextAxis.Title : null),
                Axis(2, 1, C.AxisPositionValues.Left, PrimaryValueAxis.Minimum, PrimaryValueAxis.Maximum, PrimaryValueAxis.ShowTitle ? PrimaryValueAxis.Title : null),
                new C.ChartShapeProperties(PlotArea.Border.ToOutline()));

            var chart = new C.Chart();
            if (_showTitle) chart.Append(Title.ToTitle());
            chart.Append(new C.AutoTitleDeleted { Val = !_showTitle }, plotArea);
            if (_showLegend) chart.Append(new C.Legend(new C.LegendPosition { Val = C.LegendPositionValues.Right }, new C.Overlay { Val = false }));
            chart.Append(new C.PlotVisibleOnly { Val = true });

            var space = new C.ChartSpace(new C.RoundedCorners { Val = false }, chart, new C.ChartShapeProperties(Border.ToOutline()));
            space.AddNamespaceDeclaration("c", "http://schemas.openxmlformats.org/drawingml/2006/chart");
            space.AddNamespaceDeclaration("a", "http://schemas.openxmlformats.org/drawingml/2006/main");
            space.AddNamespaceDeclaration("r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships");
            return space;
        }

        private static C.ValueAxis Axis(uint id, uint crossing, C.AxisPositionValues position, double? minimum, double? maximum, SLTitle title)
        {
            var scaling = new C.Scaling(new C.Orientation { Val = C.OrientationValues.MinMax });
            if (maximum.HasValue) scaling.Append(new C.MaxAxisValue { Val = maximum.Value });
            if (minimum.HasValue) scaling.Append(new C.MinAxisValue { Val = minimum.Value });
            var axis = new C.ValueAxis(new C.AxisId { Val = id }, scaling, new C.Delete { Val = false }, new C.AxisPosition { Val = position });
            if (position == C.AxisPositionValues.Left) axis.Append(new C.MajorGridlines());
            if (title != null) axis.Append(title.ToTitle());
            axis.Append(new C.NumberingFormat { FormatCode = "General", SourceLinked = true },
                new C.MajorTickMark { Val = C.TickMarkValues.Outside },
                new C.MinorTickMark { Val = C.TickMarkValues.None },
                new C.TickLabelPosition { Val = C.TickLabelPositionValues.NextTo },
                new C.CrossingAxis { Val = crossing },
                new C.Crosses { Val = C.CrossesValues.AutoZero },
                new C.CrossBetween { Val = C.CrossBetweenValues.MidpointCategory });
            return axis;
        }

        internal Xdr.TwoCellAnchor ToAnchor(string chartRelationshipId, uint shapeId)
        {
            var graphic = new A.Graphic(new A.GraphicData(new C.ChartReference { Id = chartRelationshipId }) { Uri = "http://schemas.openxmlformats.org/drawingml/2006/chart" });
            var frame = new Xdr.GraphicFrame(
                new Xdr.NonVisualGraphicFrameProperties(new Xdr.NonVisualDrawingProperties { Id = shapeId + 1, Name = "Chart " + shapeId }, new Xdr.NonVisualGraphicFrameDrawingProperties()),
                new Xdr.Transform(new A.Offset { X = 0, Y = 0 }, new A.Extents { Cx = 0, Cy = 0 }),
                graphic) { Macro = "" };
            return new Xdr.TwoCellAnchor(
                new Xdr.FromMarker(new Xdr.ColumnId(_fromColumn.ToString()), new Xdr.ColumnOffset("0"), new Xdr.RowId(_fromRow.ToString()), new Xdr.RowOffset("0")),
                new Xdr.ToMarker(new Xdr.ColumnId(_toColumn.ToString()), new Xdr.ColumnOffset("0"), new Xdr.RowId(_toRow.ToString()), new Xdr.RowOffset("0")),
                frame, new Xdr.ClientData());
        }
    }
}
