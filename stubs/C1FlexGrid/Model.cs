// Stand-in for ComponentOne C1FlexGrid (namespace C1.Win.C1FlexGrid): the grid's rows, columns, tree nodes and
// cell styles as parts 005, 014 and 015 call them. Row and column numbers count the fixed (header) ones first.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace C1.Win.C1FlexGrid
{
    /// <summary>A named cell format; what it leaves unset comes from the style it is based on, in the end Normal.</summary>
    public class CellStyle
    {
        private Font _font;
        private Color? _backColor, _foreColor;
        private bool? _wordWrap;
        private TextAlignEnum? _textAlign;
        private string _format;
        private readonly C1FlexGrid _grid;

        internal CellStyle(C1FlexGrid grid, string name, CellStyle basedOn)
        {
            _grid = grid; Name = name; BasedOn = basedOn;
            Border = new CellBorder(this);
        }

        public string Name { get; }
        internal CellStyle BasedOn { get; }
        public CellBorder Border { get; }

        public Font Font
        {
            get => _font ?? BasedOn?.Font ?? _grid.Font;
            set { _font = value; _grid.InvalidateStyles(); }
        }
        public Color BackColor
        {
            get => _backColor ?? BasedOn?.BackColor ?? SystemColors.Window;
            set { _backColor = value; _grid.InvalidateStyles(); }
        }
        public Color ForeColor
        {
            get => _foreColor ?? BasedOn?.ForeColor ?? SystemColors.WindowText;
            set { _foreColor = value; _grid.InvalidateStyles(); }
        }
        public bool WordWrap
        {
            get => _wordWrap ?? BasedOn?.WordWrap ?? false;
            set { _wordWrap = value; _grid.InvalidateStyles(); }
        }
        /// <summary>Left for text, right for numbers unless set.</summary>
        public TextAlignEnum? TextAlignSet => _textAlign ?? BasedOn?.TextAlignSet;
        public TextAlignEnum TextAlign
        {
            get => TextAlignSet ?? TextAlignEnum.LeftCenter;
            set { _textAlign = value; _grid.InvalidateStyles(); }
        }
        public string Format
        {
            get => _format ?? BasedOn?.Format ?? "";
            set { _format = value; _grid.InvalidateStyles(); }
        }

        internal void Changed() => _grid.InvalidateStyles();
    }

    public class CellBorder
    {
        private readonly CellStyle _style;
        private Color? _color;
        private BorderDirEnum? _direction;
        internal CellBorder(CellStyle style) { _style = style; }

        public Color Color
        {
            get => _color ?? _style.BasedOn?.Border.Color ?? SystemColors.ControlDark;
            set { _color = value; _style.Changed(); }
        }
        public BorderDirEnum Direction
        {
            get => _direction ?? _style.BasedOn?.Border.Direction ?? BorderDirEnum.Both;
            set { _direction = value; _style.Changed(); }
        }
    }

    public class CellStyleCollection : IEnumerable<CellStyle>
    {
        private readonly Dictionary<string, CellStyle> _styles = new Dictionary<string, CellStyle>(StringComparer.OrdinalIgnoreCase);
        private readonly C1FlexGrid _grid;

        internal CellStyleCollection(C1FlexGrid grid)
        {
            _grid = grid;
            // Only these built-in styles are made here. C1FlexGrid also has others, such as
            // EmptyArea, Editor, Search, Frozen, NewRow and GrandTotal. This stub's name lookup
            // gives null for those names, so asking for them through CellStyleEnum gives null
            // rather than a style.
            var normal = Add("Normal", (CellStyle)null);
            Add("Alternate", normal);
            Add("Fixed", normal).BackColor = SystemColors.Control;
            var highlight = Add("Highlight", normal);
            highlight.BackColor = SystemColors.Highlight;
            highlight.ForeColor = SystemColors.HighlightText;
            Add("Focus", highlight);
            for (int level = 0; level <= 5; level++) Add("Subtotal" + level, normal);
        }

        public CellStyle Normal => this["Normal"];
        public CellStyle Alternate => this["Alternate"];
        public CellStyle Fixed => this["Fixed"];
        public CellStyle Highlight => this["Highlight"];
        public CellStyle Focus => this["Focus"];

        public CellStyle this[string name] => _styles.TryGetValue(name, out var s) ? s : null;
        public CellStyle this[CellStyleEnum style] => this[style.ToString()];
        public bool Contains(string name) => _styles.ContainsKey(name);

        /// <summary>A new style named name based on Normal, or the existing one of that name.</summary>
        public CellStyle Add(string name) => Add(name, Normal);

        public CellStyle Add(string name, CellStyle basedOn)
        {
            if (_styles.TryGetValue(name, out var existing)) return existing;
            var style = new CellStyle(_grid, name, basedOn);
            _styles.Add(name, style);
            return style;
        }

        public IEnumerator<CellStyle> GetEnumerator() => _styles.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>How the outline tree is drawn: the column it sits in and the indent per level.</summary>
    public class GridTree
    {
        private readonly C1FlexGrid _grid;
        private int _column = -1;
        internal GridTree(C1FlexGrid grid) { _grid = grid; }

        public int Column { get => _column; set { _column = value; _grid.Invalidate(); } }
        public int Indent { get; set; } = 15;
        public Color LineColor { get; set; } = Color.Gray;
        public DashStyle LineStyle { get; set; } = DashStyle.Dot;
        public TreeStyleFlags Style { get; set; } = TreeStyleFlags.CompleteLeaf;
        public int MaximumLevel => _grid.Rows.Where(r => r.IsNode).Select(r => r.Node.Level).DefaultIfEmpty(0).Max();
    }

    /// <summary>A column of the bound data that the rows are grouped by.</summary>
    public class GroupDescription
    {
        public GroupDescription(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; }
    }

    public class Row
    {
        internal readonly Dictionary<Column, object> Data = new Dictionary<Column, object>();
        internal readonly Dictionary<Column, CellStyle> CellStyles = new Dictionary<Column, CellStyle>();
        internal C1FlexGrid Grid;
        internal int IndexValue = -1;
        internal int Level = -1;
        internal bool IsGroupHeader;
        internal string GroupText = "";
        internal int DisplayLevel = -1;
        internal bool ExpandedValue = true;
        private CellStyle _style;
        private int _height = -1;
        private bool _visible = true;
        private Node _node;

        internal Row(C1FlexGrid grid) { Grid = grid; }

        public int Index => IndexValue;
        public int SafeIndex => IndexValue;
        public bool IsNode => Level >= 0;
        public Node Node => IsNode ? (_node ?? (_node = new Node(this))) : null;
        /// <summary>The bound item this row shows, or null.</summary>
        public object DataSource { get; internal set; }
        /// <summary>The place of the row's item in the bound list; -1 for a row that shows no item.</summary>
        public int DataIndex => DataSource == null ? -1 : Grid.DataIndexOf(DataSource);
        public bool AllowMerging { get; set; }

        public object this[int col]
        {
            get => Grid.GetData(IndexValue, col);
            set => Grid.SetData(IndexValue, col, value);
        }
        public object this[string colName]
        {
            get => Grid.GetData(IndexValue, Grid.Cols.IndexOf(colName));
            set => Grid.SetData(IndexValue, Grid.Cols.IndexOf(colName), value);
        }

        public CellStyle Style
        {
            get => _style;
            set { _style = value; Grid.InvalidateGridRow(IndexValue); }
        }
        public bool Selected
        {
            get => Grid.IsRowSelected(IndexValue);
            set => Grid.SetRowSelected(IndexValue, value);
        }
        public bool Visible
        {
            get => _visible;
            set { _visible = value; Grid.OnRowsLayoutChanged(); }
        }
        /// <summary>Height in pixels; -1 takes the rows' DefaultSize.</summary>
        public int Height
        {
            get => _height;
            set { _height = value; Grid.OnRowsLayoutChanged(); }
        }
        public int HeightDisplay
        {
            get => _height >= 0 ? _height : Grid.Rows.DefaultSize;
            set => Height = value;
        }
        public void Invalidate() => Grid.InvalidateGridRow(IndexValue);
    }

    public class Column
    {
        internal C1FlexGrid Grid;
        internal int IndexValue = -1;
        internal PropertyDescriptor Property;
        internal bool HiddenByGroup;
        private string _caption = "";
        private string _name = "";
        private bool _visible = true, _allowEditing = true;
        private int _width = -1;
        private string _format = "", _starWidth;
        private Type _dataType;
        private CellStyle _style;

        internal Column(C1FlexGrid grid) { Grid = grid; }

        public int Index => IndexValue;
        public int SafeIndex => IndexValue;
        public string Name { get => _name; set { _name = value ?? ""; Grid.OnColumnsChanged(); } }
        public string Caption { get => _caption; set { _caption = value ?? ""; Grid.OnColumnsChanged(); } }
        public Type DataType { get => _dataType; set { _dataType = value; Grid.OnColumnsChanged(); } }
        public string Format { get => _format; set { _format = value ?? ""; Grid.OnColumnsChanged(); } }
        public bool AllowEditing { get => _allowEditing; set { _allowEditing = value; Grid.OnColumnsChanged(); } }
        public bool Visible { get => _visible; set { _visible = value; Grid.OnColumnsChanged(); } }
        public AggregateEnum Aggregate { get; set; }
        public SortFlags Sort { get; set; }
        /// <summary>Values shown for the stored keys; what is typed in is stored as its key.</summary>
        public IDictionary DataMap { get => _dataMap; set { _dataMap = value; Grid.OnColumnsChanged(); } }
        private IDictionary _dataMap;
        public TextAlignEnum TextAlign { get => Style.TextAlign; set => Style.TextAlign = value; }
        /// <summary>Choices for the cell editor, separated by '|'; "..." gives the cell a button.</summary>
        public string ComboList { get; set; } = "";
        /// <summary>Width in pixels; -1 takes the columns' DefaultSize.</summary>
        public int Width { get => _width; set { _width = value; Grid.OnColumnsChanged(); } }
        public int WidthDisplay { get => Grid.DisplayWidth(this); set => Width = value; }
        /// <summary>A share of the room the fixed-width columns leave, such as "5*".</summary>
        public string StarWidth { get => _starWidth; set { _starWidth = value; Grid.OnColumnsChanged(); } }

        public CellStyle Style
        {
            // Reading Style here makes and keeps a new style on first use, named from a GUID and
            // based on Normal. In C1FlexGrid, Style stays null until one is assigned, and StyleNew
            // is what creates one. Code that reads Style to test for a custom style therefore
            // never sees null here, and every read of Style or TextAlign on a fresh column adds an
            // entry to Styles.
            get => _style ?? (_style = Grid.Styles.Add("_col" + Guid.NewGuid().ToString("N")));
            set { _style = value; Grid.InvalidateStyles(); }
        }
        /// <summary>The column's own style, made on first use; what is set on it shows in the column's cells.</summary>
        public CellStyle StyleDisplay => Style;
        internal CellStyle StyleOrNull => _style;
        internal bool EffectiveVisible => _visible && !HiddenByGroup;
        public void Invalidate() => Grid.InvalidateGridColumn(IndexValue);
    }

    /// <summary>A row of the outline: its level, its place among the others and whether its rows show.</summary>
    public class Node
    {
        internal Node(Row row) { Row = row; }

        public Row Row { get; }
        public int Level => Row.Level;
        public bool Expanded
        {
            get => Row.ExpandedValue;
            set { if (Row.ExpandedValue != value) { Row.ExpandedValue = value; Row.Grid.OnRowsLayoutChanged(); } }
        }
        public bool Collapsed { get => !Expanded; set => Expanded = !value; }

        /// <summary>The nearest node above with a lower level.</summary>
        public Node Parent
        {
            get
            {
                var rows = Row.Grid.Rows;
                for (int i = Row.Index - 1; i >= rows.Fixed; i--)
                    if (rows[i].IsNode && rows[i].Level < Level) return rows[i].Node;
                return null;
            }
        }

        /// <summary>The nodes one level down, up to the next node of this level or above.</summary>
        public Node[] Nodes
        {
            get
            {
                var list = new List<Node>();
                var rows = Row.Grid.Rows;
                int childLevel = -1;
                for (int i = Row.Index + 1; i < rows.Count; i++)
                {
                    var r = rows[i];
                    if (!r.IsNode) continue;
                    if (r.Level <= Level) break;
                    if (childLevel < 0) childLevel = r.Level;
                    if (r.Level == childLevel) list.Add(r.Node);
                }
                return list.ToArray();
            }
        }
    }

    public class RowCollection : IEnumerable<Row>
    {
        internal readonly List<Row> List = new List<Row>();
        private readonly C1FlexGrid _grid;
        private int _fixed = 1, _defaultSize = 19;

        internal RowCollection(C1FlexGrid grid) { _grid = grid; }

        public Row this[int index] => List[index];

        public int Count
        {
            get => List.Count;
            set
            {
                if (value < 0) value = 0;
                while (List.Count > value) List.RemoveAt(List.Count - 1);
                while (List.Count < value) List.Add(new Row(_grid));
                if (_fixed > List.Count) _fixed = List.Count;
                _grid.OnRowsChanged();
            }
        }

        /// <summary>The header rows at the top; they show as the column headers.</summary>
        public int Fixed
        {
            get => _fixed;
            set
            {
                _fixed = Math.Max(0, value);
                if (List.Count < _fixed) Count = _fixed; else _grid.OnRowsChanged();
            }
        }

        public int DefaultSize { get => _defaultSize; set { _defaultSize = value; _grid.OnRowsLayoutChanged(); } }

        /// <summary>The rows that are selected, top to bottom.</summary>
        public IList<Row> Selected => _grid.SelectedRows().ToList().AsReadOnly();

        public Row Add()
        {
            var row = new Row(_grid);
            List.Add(row);
            _grid.OnRowsChanged();
            return row;
        }

        /// <summary>Adds count empty rows at the end and gives the last.</summary>
        public Row Add(int count)
        {
            Row row = null;
            for (int i = 0; i < count; i++) List.Add(row = new Row(_grid));
            _grid.OnRowsChanged();
            return row;
        }

        public Row Insert(int index)
        {
            var row = new Row(_grid);
            List.Insert(index, row);
            _grid.OnRowsChanged();
            return row;
        }

        public Node AddNode(int level) => InsertNode(List.Count, level);

        public Node InsertNode(int index, int level)
        {
            var row = new Row(_grid) { Level = Math.Max(0, level) };
            List.Insert(index, row);
            _grid.OnRowsChanged();
            return row.Node;
        }

        public void Remove(int index)
        {
            List.RemoveAt(index);
            if (index < _fixed) _fixed--;
            _grid.OnRowsChanged();
        }

        public void RemoveRange(int index, int count)
        {
            if (count <= 0) return;
            List.RemoveRange(index, count);
            _fixed = Math.Min(_fixed, List.Count);
            _grid.OnRowsChanged();
        }

        public IEnumerator<Row> GetEnumerator() => List.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ColumnCollection : IEnumerable<Column>
    {
        internal readonly List<Column> List = new List<Column>();
        private readonly C1FlexGrid _grid;
        private int _fixed = 1, _defaultSize = 100;

        internal ColumnCollection(C1FlexGrid grid) { _grid = grid; }

        public Column this[int index] => List[index];
        /// <summary>The column of that name, or null.</summary>
        public Column this[string name] => List.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));

        public int Count
        {
            get => List.Count;
            set
            {
                if (value < 0) value = 0;
                while (List.Count > value) List.RemoveAt(List.Count - 1);
                while (List.Count < value) List.Add(new Column(_grid));
                if (_fixed > List.Count) _fixed = List.Count;
                _grid.OnColumnsChanged();
            }
        }

        /// <summary>The columns at the left that stay put and are not edited.</summary>
        public int Fixed
        {
            get => _fixed;
            set
            {
                _fixed = Math.Max(0, value);
                if (List.Count < _fixed) Count = _fixed; else _grid.OnColumnsChanged();
            }
        }

        public int DefaultSize { get => _defaultSize; set { _defaultSize = value; _grid.OnColumnsChanged(); } }

        public bool Contains(string name) => IndexOf(name) >= 0;
        public int IndexOf(string name) => List.FindIndex(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));

        public Column Add()
        {
            var col = new Column(_grid);
            List.Add(col);
            _grid.OnColumnsChanged();
            return col;
        }

        public Column Insert(int index)
        {
            var col = new Column(_grid);
            List.Insert(index, col);
            _grid.OnColumnsChanged();
            return col;
        }

        public void Remove(int index)
        {
            var col = List[index];
            List.RemoveAt(index);
            if (index < _fixed) _fixed--;
            foreach (var row in _grid.Rows.List) { row.Data.Remove(col); row.CellStyles.Remove(col); }
            _grid.OnColumnsChanged();
        }

        public IEnumerator<Column> GetEnumerator() => List.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
