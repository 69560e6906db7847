// Stand-in for ComponentOne C1FlexGrid's SaveExcel: writes the grid's cells to a workbook through NPOI.
using System;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace C1.Win.C1FlexGrid
{
    internal static class ExcelExport
    {
        /// <summary>One sheet, one worksheet row a grid row; the fixed cells only with IncludeFixedCells, text as shown with AsDisplayed.</summary>
        public static void Save(C1FlexGrid grid, string fileName, FileFlags flags)
        {
            IWorkbook book = string.Equals(Path.GetExtension(fileName), ".xlsx", StringComparison.OrdinalIgnoreCase)
                ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook();
            var sheet = book.CreateSheet("Sheet1");
            // Only IncludeFixedCells and AsDisplayed are read here, so any other flag passed in
            // has no effect in this stub, while C1FlexGrid applies its other file flags as well.
            bool withFixed = (flags & FileFlags.IncludeFixedCells) != 0, asShown = (flags & FileFlags.AsDisplayed) != 0;
            int firstRow = withFixed ? 0 : grid.Rows.Fixed, firstCol = withFixed ? 0 : grid.Cols.Fixed;
            for (int r = firstRow; r < grid.Rows.Count; r++)
            {
                var row = sheet.CreateRow(r - firstRow);
                for (int c = firstCol; c < grid.Cols.Count; c++)
                {
                    var cell = row.CreateCell(c - firstCol);
                    object value = asShown ? grid.GetDataDisplay(r, c) : grid.GetData(r, c);
                    switch (value)
                    {
                        case null: case DBNull _: break;
                        case string s: cell.SetCellValue(s); break;
                        case bool b: cell.SetCellValue(b); break;
                        case DateTime d: cell.SetCellValue(d); break;
                        case IConvertible n when n.GetTypeCode() >= TypeCode.SByte && n.GetTypeCode() <= TypeCode.Decimal:
                            cell.SetCellValue(Convert.ToDouble(value)); break;
                        default: cell.SetCellValue(value.ToString()); break;
                    }
                }
            }
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write)) book.Write(fs);
        }
    }
}
