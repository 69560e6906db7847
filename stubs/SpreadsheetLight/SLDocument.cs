// Stand-in for SpreadsheetLight's workbook (namespace SpreadsheetLight: SLDocument, SLFont, SLRstType,
// SLThemeColorIndexValues) as part 015's ISMReport calls it. The document holds its worksheets, their cell values
// and charts in memory, and SaveAs writes them as an .xlsx through DocumentFormat.OpenXml.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using SpreadsheetLight.Charts;
using S = DocumentFormat.OpenXml.Spreadsheet;
using Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet;

namespace SpreadsheetLight
{
    public enum SLThemeColorIndexValues { Dark1Color }

    public class SLFont
    {
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        internal string FontName { get; private set; }
        internal double FontSize { get; private set; }

        public void SetFont(string fontName, double fontSize)
        {
            FontName = fontName;
            FontSize = fontSize;
        }
    }

    /// <summary>Rich text: runs of text, each in its own font.</summary>
    public class SLRstType
    {
        internal readonly List<KeyValuePair<string, SLFont>> Runs = new List<KeyValuePair<string, SLFont>>();
        public void AppendText(string text, SLFont font) { Runs.Add(new KeyValuePair<string, SLFont>(text, font)); }
    }

    internal sealed class Worksheet
    {
        internal string Name;
        internal readonly SortedDictionary<int, SortedDictionary<int, object>> Rows = new SortedDictionary<int, SortedDictionary<int, object>>();
        internal readonly List<SLChart> Charts = new List<SLChart>();

        internal object Value(int row, int column)
        {
            return Rows.TryGetValue(row, out var cells) && cells.TryGetValue(column, out object v) ? v : null;
        }
    }

    public class SLDocument
    {
        private readonly List<Worksheet> _sheets = new List<Worksheet>();
        private Worksheet _current;

        /// <summary>A new document with one empty worksheet, Sheet1, selected.</summary>
        public SLDocument()
        {
            _current = new Worksheet { Name = "Sheet1" };
            _sheets.Add(_current);
        }

        public string GetCurrentWorksheetName() { return _current.Name; }

        public bool RenameWorksheet(string worksheetName, string newWorksheetName)
        {
            Worksheet sheet = Find(worksheetName);
            if (sheet == null || Find(newWorksheetName) != null) return false;
            sheet.Name = newWorksheetName;
            return true;
        }

        /// <summary>Adds a worksheet at the end and selects it, so the cells set next go to it.</summary>
        public bool AddWorksheet(string worksheetName)
        {
            if (Find(worksheetName) != null) return false;
            _current = new Worksheet { Name = worksheetName };
            _sheets.Add(_current);
            return true;
        }

        private Worksheet Find(string name)
        {
            return _sheets.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        public bool SetCellValue(string cellReference, string data) { return Set(cellReference, data); }
        public bool SetCellValue(string cellReference, double data) { return Set(cellReference, data); }

        private bool Set(string cellReference, object data)
        {
            if (!TryParseReference(cellReference, out int row, out int column)) return false;
            if (!_current.Rows.TryGetValue(row, out var cells)) _current.Rows[row] = cells = new SortedDictionary<int, object>();
            cells[column] = data;
            return true;
        }

        /// <summary>A chart of the cells from one corner to the other on the selected worksheet.</summary>
        public SLChart CreateChart(string topLeftCellReference, string bottomRightCellReference)
        {
            if (!TryParseReference(topLeftCellReference, out int top, out int left) || !TryParseReference(bottomRightCellReference, out int bottom, out int right))
                throw new ArgumentException("Not a cell reference.");
            return new SLChart(_current, top, left, bottom, right);
        }

        /// <summary>Places the chart on the selected worksheet.</summary>
        public bool InsertChart(SLChart chart)
        {
            _current.Charts.Add(chart);
            return true;
        }

        internal static bool TryParseReference(string reference, out int row, out int column)
        {
            row = column = 0;
            Match m = Regex.Match(reference ?? "", @"^\$?([A-Za-z]{1,3})\$?([0-9]+)$");
            if (!m.Success) return false;
            foreach (char c in m.Groups[1].Value.ToUpperInvariant()) column = column * 26 + (c - 'A' + 1);
            row = int.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture);
            return row > 0;
        }

        internal static string ColumnName(int column)
        {
            string name = "";
            for (; column > 0; column = (column - 1) / 26) name = (char)('A' + (column - 1) % 26) + name;
            return name;
        }

        public void SaveAs(string fileName)
        {
            using (SpreadsheetDocument document = SpreadsheetDocument.Create(fileName, SpreadsheetDocumentType.Workbook))
            {
                // No styles part is written, and the SLFont settings are never saved, whereas
                // SpreadsheetLight always writes a stylesheet with the workbook.
                WorkbookPart book = document.AddWorkbookPart();
                book.Workbook = new S.Workbook();
                var sheets = new S.Sheets();
                uint id = 1;
                foreach (Worksheet sheet in _sheets)
                {
                    WorksheetPart part = book.AddNewPart<WorksheetPart>();
                    part.Worksheet = new S.Worksheet(SheetData(sheet));
                    if (sheet.Charts.Count > 0)
                    {
                        DrawingsPart drawings = part.AddNewPart<DrawingsPart>();
                        drawings.WorksheetDrawing = new Xdr.WorksheetDrawing();
                        uint shapeId = 1;
                        foreach (SLChart chart in sheet.Charts)
                        {
                            ChartPart chartPart = drawings.AddNewPart<ChartPart>();
                            chartPart.ChartSpace = chart.ToChartSpace();
                            drawings.WorksheetDrawing.Append(chart.ToAnchor(drawings.GetIdOfPart(chartPart), shapeId++));
                        }
                        part.Worksheet.Append(new S.Drawing { Id = part.GetIdOfPart(drawings) });
                    }
                    sheets.Append(new S.Sheet { Id = book.GetIdOfPart(part), SheetId = id++, Name = sheet.Name });
                }
                book.Workbook.Append(sheets);
            }
        }

        private static S.SheetData SheetData(Worksheet sheet)
        {
            var data = new S.SheetData();
            foreach (var row in sheet.Rows)
            {
                var r = new S.Row { RowIndex = (uint)row.Key };
                foreach (var cell in row.Value)
                {
                    var c = new S.Cell { CellReference = ColumnName(cell.Key) + row.Key };
                    if (cell.Value is double d)
                        c.CellValue = new S.CellValue(d.ToString("R", CultureInfo.InvariantCulture));
                    else
                    {
                        // Strings go into each cell as inline strings, whereas SpreadsheetLight
                        // writes them to the workbook's shared string table.
                        c.DataType = S.CellValues.InlineString;
                        c.InlineString = new S.InlineString(new S.Text((string)cell.Value ?? "") { Space = SpaceProcessingModeValues.Preserve });
                    }
                    r.Append(c);
                }
                data.Append(r);
            }
            return data;
        }
    }
}
