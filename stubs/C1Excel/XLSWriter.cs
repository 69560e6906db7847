// Stand-in for ComponentOne C1Excel: writes a C1XLBook as an Excel 97-2003 (.xls) workbook through NPOI's HSSF.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace C1.C1Excel
{
    internal class XLSWriter
    {
        private const int DefaultColumnTwips = 64 * 15;   // 8.43 characters of Arial 10
        private const int DefaultRowTwips = 255;

        private readonly C1XLBook _book;
        private readonly HSSFWorkbook _wb = new HSSFWorkbook();
        private readonly Dictionary<XLStyle, ICellStyle> _styles = new Dictionary<XLStyle, ICellStyle>();
        private readonly Dictionary<string, IFont> _fonts = new Dictionary<string, IFont>();

        public XLSWriter(C1XLBook book) { _book = book; }

        public void Write(Stream stream)
        {
            var defaultFont = _wb.GetFontAt(0);
            defaultFont.FontName = _book.DefaultFont.Name;
            defaultFont.FontHeightInPoints = _book.DefaultFont.SizeInPoints;
            foreach (var sheet in _book.Sheets) WriteSheet(sheet);
            if (_wb.NumberOfSheets == 0) _wb.CreateSheet("Sheet1");
            _wb.Write(stream);
        }

        private void WriteSheet(XLSheet sheet)
        {
            var s = _wb.CreateSheet(sheet.Name);
            if (!string.IsNullOrEmpty(sheet.PrintSettings.Header)) s.Header.Center = sheet.PrintSettings.Header;
            for (int c = 0; c < sheet.Columns.Count; c++)
                if (sheet.Columns[c].Width >= 0)
                    s.SetColumnWidth(c, Math.Min(255 * 256, sheet.Columns[c].Width / 15 * 256 / 7));
            for (int r = 0; r < sheet.Rows.Count; r++)
            {
                var xlRow = sheet.Rows[r];
                if (xlRow.Height < 0 && xlRow.Style == null) continue;
                var row = s.GetRow(r) ?? s.CreateRow(r);
                if (xlRow.Height >= 0) row.Height = (short)Math.Min(short.MaxValue, xlRow.Height);
                if (xlRow.Style != null) row.RowStyle = StyleOf(xlRow.Style);
            }
            IDrawing patriarch = null;
            foreach (var cell in sheet.Cells)
            {
                var row = s.GetRow(cell.Row) ?? s.CreateRow(cell.Row);
                var c = row.CreateCell(cell.Column);
                var style = cell.Style ?? sheet.Rows[cell.Row].Style;
                if (style != null) c.CellStyle = StyleOf(style);
                if (cell.Value is Image image)
                {
                    patriarch = patriarch ?? s.CreateDrawingPatriarch();
                    AddPicture(patriarch, sheet, image, TwipsLeftOf(sheet, cell.Column), TwipsTopOf(sheet, cell.Row),
                        C1XLBook.PixelsToTwips(image.Width), C1XLBook.PixelsToTwips(image.Height));
                }
                else SetValue(c, cell.Value);
            }
            foreach (var range in sheet.MergedCells)
                if (range.RowTo > range.RowFrom || range.ColumnTo > range.ColumnFrom)
                    s.AddMergedRegion(new CellRangeAddress(range.RowFrom, range.RowTo, range.ColumnFrom, range.ColumnTo));
            foreach (var shape in sheet.Shapes)
                if (shape is XLPictureShape picture)
                {
                    patriarch = patriarch ?? s.CreateDrawingPatriarch();
                    var p = AddPicture(patriarch, sheet, picture.Image, picture.Rectangle.X, picture.Rectangle.Y, picture.Rectangle.Width, picture.Rectangle.Height);
                    if (picture.LineStyle == XLShapeLineStyleEnum.Solid)
                    {
                        p.LineStyle = LineStyle.Solid;
                        p.SetLineStyleColor(picture.LineColor.R, picture.LineColor.G, picture.LineColor.B);
                    }
                }
        }

        private static void SetValue(ICell c, object value)
        {
            switch (value)
            {
                case null: case DBNull _: break;
                case string text: c.SetCellValue(text); break;
                case bool b: c.SetCellValue(b); break;
                case DateTime d: c.SetCellValue(d); break;
                case byte _: case sbyte _: case short _: case ushort _: case int _: case uint _:
                case long _: case ulong _: case float _: case double _: case decimal _:
                    c.SetCellValue(Convert.ToDouble(value)); break;
                default: c.SetCellValue(value.ToString()); break;
            }
        }

        private HSSFPicture AddPicture(IDrawing patriarch, XLSheet sheet, Image image, int x, int y, int width, int height)
        {
            byte[] png;
            using (var ms = new MemoryStream())
            {
                image.Save(ms, ImageFormat.Png);
                png = ms.ToArray();
            }
            int index = _wb.AddPicture(png, PictureType.PNG);
            AnchorPoint(sheet, x, y, out int col1, out int dx1, out int row1, out int dy1);
            AnchorPoint(sheet, x + width, y + height, out int col2, out int dx2, out int row2, out int dy2);
            var anchor = new HSSFClientAnchor(dx1, dy1, dx2, dy2, col1, row1, col2, row2) { AnchorType = AnchorType.MoveDontResize };
            return (HSSFPicture)patriarch.CreatePicture(anchor, index);
        }

        private static int ColumnTwips(XLSheet sheet, int c) =>
            c < sheet.Columns.Count && sheet.Columns[c].Width >= 0 ? sheet.Columns[c].Width : DefaultColumnTwips;

        private static int RowTwips(XLSheet sheet, int r) =>
            r < sheet.Rows.Count && sheet.Rows[r].Height >= 0 ? sheet.Rows[r].Height : DefaultRowTwips;

        private static int TwipsLeftOf(XLSheet sheet, int col)
        {
            int x = 0;
            for (int c = 0; c < col; c++) x += ColumnTwips(sheet, c);
            return x;
        }

        private static int TwipsTopOf(XLSheet sheet, int row)
        {
            int y = 0;
            for (int r = 0; r < row; r++) y += RowTwips(sheet, r);
            return y;
        }

        /// <summary>A point in twips from the sheet's top left as a cell and the offset in it (1/1024 of the width, 1/256 of the height).</summary>
        private static void AnchorPoint(XLSheet sheet, int x, int y, out int col, out int dx, out int row, out int dy)
        {
            col = 0;
            while (x >= ColumnTwips(sheet, col) && col < 255) x -= ColumnTwips(sheet, col++);
            dx = Math.Min(1023, x * 1024 / ColumnTwips(sheet, col));
            row = 0;
            while (y >= RowTwips(sheet, row) && row < 65535) y -= RowTwips(sheet, row++);
            dy = Math.Min(255, y * 256 / RowTwips(sheet, row));
        }

        private ICellStyle StyleOf(XLStyle style)
        {
            if (_styles.TryGetValue(style, out var cs)) return cs;
            cs = _wb.CreateCellStyle();
            if (style.Font != null || !style.ForeColor.IsEmpty) cs.SetFont(FontOf(style.Font ?? _book.DefaultFont, style.ForeColor));
            cs.WrapText = style.WordWrap;
            cs.Alignment = style.AlignHorz == XLAlignHorzEnum.Left ? HorizontalAlignment.Left
                : style.AlignHorz == XLAlignHorzEnum.Center ? HorizontalAlignment.Center
                : style.AlignHorz == XLAlignHorzEnum.Right ? HorizontalAlignment.Right : HorizontalAlignment.General;
            cs.VerticalAlignment = style.AlignVert == XLAlignVertEnum.Top ? VerticalAlignment.Top
                : style.AlignVert == XLAlignVertEnum.Center ? VerticalAlignment.Center : VerticalAlignment.Bottom;
            if (!string.IsNullOrEmpty(style.Format)) cs.DataFormat = _wb.CreateDataFormat().GetFormat(style.Format);
            if (!style.BackColor.IsEmpty)
            {
                cs.FillForegroundColor = ColorIndex(style.BackColor);
                cs.FillPattern = FillPattern.SolidForeground;
            }
            cs.BorderLeft = Border(style.BorderLeft); cs.LeftBorderColor = ColorIndex(style.BorderColorLeft);
            cs.BorderRight = Border(style.BorderRight); cs.RightBorderColor = ColorIndex(style.BorderColorRight);
            cs.BorderTop = Border(style.BorderTop); cs.TopBorderColor = ColorIndex(style.BorderColorTop);
            cs.BorderBottom = Border(style.BorderBottom); cs.BottomBorderColor = ColorIndex(style.BorderColorBottom);
            _styles.Add(style, cs);
            return cs;
        }

        private IFont FontOf(Font font, Color color)
        {
            string key = font.Name + "|" + font.SizeInPoints + "|" + font.Style + "|" + color.ToArgb();
            if (_fonts.TryGetValue(key, out var f)) return f;
            f = _wb.CreateFont();
            f.FontName = font.Name;
            f.FontHeightInPoints = font.SizeInPoints;
            f.IsBold = font.Bold;
            f.IsItalic = font.Italic;
            f.IsStrikeout = font.Strikeout;
            if (font.Underline) f.Underline = FontUnderlineType.Single;
            if (!color.IsEmpty) f.Color = ColorIndex(color);
            _fonts.Add(key, f);
            return f;
        }

        private static BorderStyle Border(XLLineStyleEnum line)
        {
            switch (line)
            {
                case XLLineStyleEnum.Thin: return BorderStyle.Thin;
                case XLLineStyleEnum.Medium: return BorderStyle.Medium;
                case XLLineStyleEnum.MediumDashed: return BorderStyle.MediumDashed;
                case XLLineStyleEnum.Thick: return BorderStyle.Thick;
                default: return BorderStyle.None;
            }
        }

        /// <summary>The palette entry of the colour, or the nearest one.</summary>
        private short ColorIndex(Color color)
        {
            var palette = _wb.GetCustomPalette();
            var found = palette.FindColor(color.R, color.G, color.B) ?? palette.FindSimilarColor(color.R, color.G, color.B);
            return found?.Indexed ?? HSSFColor.Black.Index;
        }
    }
}
