// Stand-in for ComponentOne C1Excel (namespace C1.C1Excel): the book, its sheets, cells, rows, columns,
// merged ranges, styles and picture shapes that parts 005, 014 and 015 call. Save writes an .xls through NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;

namespace C1.C1Excel
{
    public enum XLLineStyleEnum { None, Thin, Medium, MediumDashed, Thick }
    public enum XLAlignHorzEnum { General, Left, Center, Right }
    public enum XLAlignVertEnum { Top, Center, Bottom }
    public enum XLShapeLineStyleEnum { None, Solid }

    /// <summary>A workbook; sizes are in twips (1/1440 inch), 15 to a screen pixel.</summary>
    public class C1XLBook : Component
    {
        public C1XLBook()
        {
            Sheets = new XLSheetCollection(this);
            Sheets.Add();
        }

        public XLSheetCollection Sheets { get; }
        public Font DefaultFont { get; set; } = new Font("Arial", 10);

        public static int PixelsToTwips(double pixels) => (int)Math.Round(pixels * 15);
        public static int TwipsToPixels(double twips) => (int)Math.Round(twips / 15);

        /// <summary>Writes the book as an Excel 97-2003 workbook (.xls).</summary>
        public void Save(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                new XLSWriter(this).Write(fs);
        }
    }

    public class XLSheetCollection : IEnumerable<XLSheet>
    {
        private readonly List<XLSheet> _sheets = new List<XLSheet>();
        private readonly C1XLBook _book;
        internal XLSheetCollection(C1XLBook book) { _book = book; }

        public int Count => _sheets.Count;
        public XLSheet this[int index] => _sheets[index];
        public void Clear() => _sheets.Clear();

        /// <summary>Adds a sheet named SheetN, N one past the count.</summary>
        public XLSheet Add()
        {
            var name = "Sheet" + (_sheets.Count + 1);
            for (int n = _sheets.Count + 2; _sheets.Any(s => s.Name == name); n++) name = "Sheet" + n;
            var sheet = new XLSheet(_book) { Name = name };
            _sheets.Add(sheet);
            return sheet;
        }

        public IEnumerator<XLSheet> GetEnumerator() => _sheets.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class XLSheet
    {
        private readonly Dictionary<long, XLCell> _cells = new Dictionary<long, XLCell>();

        internal XLSheet(C1XLBook book)
        {
            Book = book;
            Rows = new XLRowCollection();
            Columns = new XLColumnCollection();
            MergedCells = new XLCellRangeCollection(this);
        }

        public C1XLBook Book { get; }
        public string Name { get; set; }
        public XLPrintSettings PrintSettings { get; } = new XLPrintSettings();
        public XLRowCollection Rows { get; }
        public XLColumnCollection Columns { get; }
        public XLCellRangeCollection MergedCells { get; }
        public XLShapeCollection Shapes { get; } = new XLShapeCollection();

        /// <summary>The cell at row, col (0-based), made on first use; the sheet's rows and columns grow to hold it.</summary>
        public XLCell this[int row, int col] => GetCell(row, col);

        public XLCell GetCell(int row, int col)
        {
            if (row < 0 || col < 0) throw new ArgumentOutOfRangeException(row < 0 ? nameof(row) : nameof(col));
            long key = ((long)row << 16) | (uint)col;
            if (!_cells.TryGetValue(key, out var cell))
            {
                cell = new XLCell(row, col);
                _cells.Add(key, cell);
                Rows.Grow(row + 1);
                Columns.Grow(col + 1);
            }
            return cell;
        }

        internal IEnumerable<XLCell> Cells => _cells.Values;
    }

    public class XLPrintSettings
    {
        public string Header { get; set; } = "";
    }

    public class XLCell
    {
        internal XLCell(int row, int col) { Row = row; Column = col; }
        internal int Row { get; }
        internal int Column { get; }
        public object Value { get; set; }
        public XLStyle Style { get; set; }
    }

    public class XLRow
    {
        /// <summary>Height in twips; -1 for the default.</summary>
        public int Height { get; set; } = -1;
        public XLStyle Style { get; set; }
    }

    public class XLColumn
    {
        /// <summary>Width in twips; -1 for the default.</summary>
        public int Width { get; set; } = -1;
    }

    public class XLRowCollection : IEnumerable<XLRow>
    {
        private readonly List<XLRow> _rows = new List<XLRow>();
        public int Count => _rows.Count;
        public XLRow this[int index] { get { Grow(index + 1); return _rows[index]; } }
        internal void Grow(int count) { while (_rows.Count < count) _rows.Add(new XLRow()); }
        public IEnumerator<XLRow> GetEnumerator() => _rows.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class XLColumnCollection : IEnumerable<XLColumn>
    {
        private readonly List<XLColumn> _cols = new List<XLColumn>();
        public int Count => _cols.Count;
        public XLColumn this[int index] { get { Grow(index + 1); return _cols[index]; } }
        internal void Grow(int count) { while (_cols.Count < count) _cols.Add(new XLColumn()); }
        public IEnumerator<XLColumn> GetEnumerator() => _cols.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>
    /// A block of cells, rows first. Once in a sheet's MergedCells, its Style goes to every cell of the
    /// block and its Value to the top left cell.
    /// </summary>
    public class XLCellRange
    {
        private XLStyle _style;
        private object _value;

        public XLCellRange(int rowFrom, int rowTo, int colFrom, int colTo)
        {
            RowFrom = Math.Min(rowFrom, rowTo); RowTo = Math.Max(rowFrom, rowTo);
            ColumnFrom = Math.Min(colFrom, colTo); ColumnTo = Math.Max(colFrom, colTo);
        }

        public int RowFrom { get; }
        public int RowTo { get; }
        public int ColumnFrom { get; }
        public int ColumnTo { get; }
        internal XLSheet Sheet { get; private set; }

        public XLStyle Style
        {
            get => _style;
            set { _style = value; ApplyStyle(); }
        }

        public object Value
        {
            get => Sheet != null ? Sheet[RowFrom, ColumnFrom].Value : _value;
            set { _value = value; if (Sheet != null) Sheet[RowFrom, ColumnFrom].Value = value; }
        }

        public bool Contains(XLSheet sheet, int row, int col) =>
            (Sheet == null || sheet == null || sheet == Sheet) &&
            row >= RowFrom && row <= RowTo && col >= ColumnFrom && col <= ColumnTo;

        internal void Attach(XLSheet sheet)
        {
            Sheet = sheet;
            if (_value != null) sheet[RowFrom, ColumnFrom].Value = _value;
            ApplyStyle();
        }

        private void ApplyStyle()
        {
            if (Sheet == null || _style == null) return;
            for (int r = RowFrom; r <= RowTo; r++)
                for (int c = ColumnFrom; c <= ColumnTo; c++)
                    Sheet[r, c].Style = _style;
        }
    }

    public class XLCellRangeCollection : IEnumerable<XLCellRange>
    {
        private readonly List<XLCellRange> _ranges = new List<XLCellRange>();
        private readonly XLSheet _sheet;
        internal XLCellRangeCollection(XLSheet sheet) { _sheet = sheet; }

        public int Count => _ranges.Count;
        public XLCellRange this[int index] => _ranges[index];

        public void Add(XLCellRange range)
        {
            _ranges.Add(range);
            range.Attach(_sheet);
        }

        public IEnumerator<XLCellRange> GetEnumerator() => _ranges.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A cell format; the properties left unset keep Excel's defaults.</summary>
    public class XLStyle
    {
        public XLStyle(C1XLBook book) { Book = book; }

        public C1XLBook Book { get; }
        public Font Font { get; set; }
        public bool WordWrap { get; set; }
        public Color ForeColor { get; set; } = Color.Empty;
        public Color BackColor { get; set; } = Color.Empty;
        public XLAlignHorzEnum AlignHorz { get; set; } = XLAlignHorzEnum.General;
        public XLAlignVertEnum AlignVert { get; set; } = XLAlignVertEnum.Bottom;
        public string Format { get; set; } = "";
        public XLLineStyleEnum BorderLeft { get; set; }
        public XLLineStyleEnum BorderRight { get; set; }
        public XLLineStyleEnum BorderTop { get; set; }
        public XLLineStyleEnum BorderBottom { get; set; }
        public Color BorderColorLeft { get; set; } = Color.Black;
        public Color BorderColorRight { get; set; } = Color.Black;
        public Color BorderColorTop { get; set; } = Color.Black;
        public Color BorderColorBottom { get; set; } = Color.Black;

        public XLStyle Clone() => (XLStyle)MemberwiseClone();

        /// <summary>
        /// A .NET standard numeric format as an Excel number format: F2 gives 0.00, N0 #,##0, P1 0.0%;
        /// a custom format, whose digits and separators read the same in both, is kept.
        /// </summary>
        public static string FormatDotNetToXL(string format)
        {
            if (string.IsNullOrEmpty(format)) return "";
            char kind = char.ToUpperInvariant(format[0]);
            if (format.Length <= 3 && "FNPD".IndexOf(kind) >= 0 &&
                (format.Length == 1 || int.TryParse(format.Substring(1), NumberStyles.None, CultureInfo.InvariantCulture, out _)))
            {
                int decimals = format.Length == 1 ? (kind == 'D' ? 0 : 2) : int.Parse(format.Substring(1), CultureInfo.InvariantCulture);
                string fraction = decimals > 0 ? "." + new string('0', decimals) : "";
                switch (kind)
                {
                    case 'F': return "0" + fraction;
                    case 'N': return "#,##0" + fraction;
                    case 'P': return "0" + fraction + "%";
                    case 'D': return new string('0', Math.Max(decimals, 1));
                }
            }
            return format;
        }

        /// <summary>An Excel number format as a .NET custom format; General, Excel's default, is none.</summary>
        public static string FormatXLToDotNet(string format)
        {
            if (string.IsNullOrEmpty(format) || string.Equals(format, "General", StringComparison.OrdinalIgnoreCase)) return "";
            return format.Replace("\\", "").Replace("_)", "");
        }
    }

    public abstract class XLShape
    {
    }

    /// <summary>A picture placed on a sheet at a position and size in twips.</summary>
    public class XLPictureShape : XLShape
    {
        public XLPictureShape(Image image, int x, int y, int width, int height)
        {
            Image = image;
            Rectangle = new Rectangle(x, y, width, height);
        }

        public Image Image { get; }
        public Rectangle Rectangle { get; }
        public XLShapeLineStyleEnum LineStyle { get; set; }
        public Color LineColor { get; set; } = Color.Black;
    }

    public class XLShapeCollection : IEnumerable<XLShape>
    {
        private readonly List<XLShape> _shapes = new List<XLShape>();
        public int Count => _shapes.Count;
        public void Add(XLShape shape) => _shapes.Add(shape);
        public IEnumerator<XLShape> GetEnumerator() => _shapes.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
