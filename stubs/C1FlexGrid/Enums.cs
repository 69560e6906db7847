// Stand-in for ComponentOne C1FlexGrid (namespace C1.Win.C1FlexGrid): the enumerations, event arguments and
// cell ranges that the callers in parts 005, 014 and 015 name.
using System;
using System.Drawing;

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None, Columns, Rows, Both }
    [Flags] public enum AllowResizingEnum { None = 0, Columns = 1, Rows = 2, Both = 3 }
    public enum AllowSortingEnum { None, SingleColumn }
    public enum AllowMergingEnum { None, Nodes, Spill, FixedOnly }
    public enum SelectionModeEnum { Default, Cell, CellRange, Row, RowRange, ListBox }
    [Flags]
    public enum TreeStyleFlags
    {
        None = 0, Lines = 1, Symbols = 2, ButtonBar = 4, Leaf = 8, ButtonsInline = 16, ButtonsInStartCell = 32,
        ExpandEntireRow = 64, CompleteLeaf = Lines | Symbols | Leaf
    }
    public enum CellStyleEnum { Normal, Alternate, Fixed, Highlight, Focus, Subtotal0, Subtotal1, Subtotal2, Subtotal3, Subtotal4, Subtotal5 }
    public enum BorderDirEnum { Both, Horizontal, Vertical }
    [Flags] public enum EditFlags { None = 0, AutoSearch = 1, MultiCheck = 2, UseMnemonic = 4, DelayedCommit = 8 }
    public enum KeyActionEnum { None, MoveDown, MoveAcross, MoveAcrossOut }
    public enum AggregateEnum { None, Sum, Count, Average, Max, Min }
    public enum TextAlignEnum { LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom, RightTop, RightCenter, RightBottom }
    [Flags] public enum SortFlags { None = 0, Ascending = 1, Descending = 2, UseColSort = 4 }
    [Flags] public enum ClearFlags { Content = 1, Style = 2, All = 3 }
    [Flags] public enum FileFlags { None = 0, IncludeFixedCells = 1, AsDisplayed = 2 }
    public enum HighLightEnum { Never, Always, WithFocus }
    public enum DrawModeEnum { Normal, OwnerDraw }
    public enum DragModeEnum { None, Automatic, Manual }
    public enum DropModeEnum { None, Manual }
    public enum HitTestTypeEnum { None, Cell, ColumnHeader }

    /// <summary>A block of cells r1..r2, c1..c2 of a grid, in the grid's row and column numbers.</summary>
    public struct CellRange
    {
        public int r1, c1, r2, c2;
        internal C1FlexGrid Grid;

        internal CellRange(C1FlexGrid grid, int row1, int col1, int row2, int col2)
        {
            Grid = grid;
            r1 = Math.Min(row1, row2); r2 = Math.Max(row1, row2);
            c1 = Math.Min(col1, col2); c2 = Math.Max(col1, col2);
        }

        public int TopRow => r1;
        public int BottomRow => r2;
        public int LeftCol => c1;
        public int RightCol => c2;
        public bool IsSingleCell => r1 == r2 && c1 == c2;
        public bool Contains(int row, int col) => row >= r1 && row <= r2 && col >= c1 && col <= c2;

        /// <summary>The value of the top left cell; setting it fills the top left cell.</summary>
        public object Data
        {
            get => Grid[r1, c1];
            set => Grid[r1, c1] = value;
        }

        /// <summary>The style every cell of the range shares, or null; setting it styles every cell.</summary>
        public CellStyle Style
        {
            // This stub reads only the top left cell's style, so it returns that style even when
            // other cells of the range have different styles, unlike C1FlexGrid, which gives null
            // when the cells of the range do not share one style.
            get => Grid.GetCellStyle(r1, c1);
            set { for (int r = r1; r <= r2; r++) for (int c = c1; c <= c2; c++) Grid.SetCellStyle(r, c, value); }
        }

        /// <summary>The range's own style, made on first use from what the top left cell shows.</summary>
        public CellStyle StyleDisplay
        {
            get
            {
                var own = Grid.GetCellStyle(r1, c1);
                if (own == null || !own.Name.StartsWith("_range", StringComparison.Ordinal))
                {
                    own = Grid.Styles.Add("_range" + Guid.NewGuid().ToString("N"), Grid.GetCellStyleDisplay(r1, c1));
                    Style = own;
                }
                return own;
            }
        }
    }

    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
        public bool Cancel { get; set; }
    }

    public class ValidateEditEventArgs : RowColEventArgs
    {
        public ValidateEditEventArgs(int row, int col) : base(row, col) { }
    }

    public class RangeEventArgs : EventArgs
    {
        public RangeEventArgs(CellRange oldRange, CellRange newRange) { OldRange = oldRange; NewRange = newRange; }
        public CellRange OldRange { get; }
        public CellRange NewRange { get; }
        public bool Cancel { get; set; }
    }

    public class OwnerDrawCellEventArgs : EventArgs
    {
        internal OwnerDrawCellEventArgs(Graphics graphics, int row, int col, CellStyle style, Rectangle bounds, string text)
        {
            Graphics = graphics; Row = row; Col = col; Style = style; Bounds = bounds; Text = text;
        }
        public Graphics Graphics { get; }
        public int Row { get; }
        public int Col { get; }
        public CellStyle Style { get; set; }
        public Rectangle Bounds { get; }
        public string Text { get; set; }
        public Image Image { get; set; }
        public bool Handled { get; set; }
    }

    public class HitTestInfo
    {
        internal HitTestInfo(int row, int col, HitTestTypeEnum type) { Row = row; Column = col; Type = type; }
        public int Row { get; }
        public int Column { get; }
        public HitTestTypeEnum Type { get; }
    }

    public delegate void RowColEventHandler(object sender, RowColEventArgs e);
    public delegate void RangeEventHandler(object sender, RangeEventArgs e);
    public delegate void ValidateEditEventHandler(object sender, ValidateEditEventArgs e);
    public delegate void OwnerDrawCellEventHandler(object sender, OwnerDrawCellEventArgs e);
}
