/*
 * Builds the ISM report for LEEP layer models in one of two forms. GenerateReport asks the
 * project's APE_Leep for an ISM dataset and lets each layer model add its rows to it. For the
 * Excel sub-report, it also turns that dataset into a SpreadsheetLight workbook held in _ismDoc.
 * SaveAndOpenReport later either shows the dataset in the image viewer or saves the workbook and
 * opens it. In the workbook each branch name gets a worksheet, and each branch/section/layer-model
 * group gets a Station/ISM table in columns M and N with a scatter chart placed to its left.
 */
using DocumentFormat.OpenXml.Drawing.Spreadsheet;
using pc07;
using pc07.DS;
using pcToolsCore;
using SMS04AddIn.UI;
using SpreadsheetLight;
using SpreadsheetLight.Charts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    class ISMReport : IAmAPCaseEvaluationReport
    {
        
        
        /// <summary>
        /// SaveAndOpenReport checks only for SubreportStandard; any other sub-report name is
        /// handled as the Excel form.
        /// </summary>
        private const string SubreportStandard = "ISM Report-Images";
        private const string SubreportExcel = "ISM Report-Excel";

        internal ISMReport()
        {
        }

        public string ReportName
        {
            get { return "ISM Report"; }
        }

        IList<string> IAmAPCaseEvaluationReport.SubReportNames
        {
            get { return new List<string> { SubreportStandard, SubreportExcel }; }
        }

        /// <summary>
        /// These fields are filled by GenerateReport and read by SaveAndOpenReport, so both calls
        /// must go to the same instance in that order. _ismDoc is built only for the Excel
        /// sub-report.
        /// </summary>
        private IAmAPCaseEvaluationReport.APE_LEEP_Input _input;
        private LEEP_ISMReportDataSet _ismReportDataSet;
        private string _evaluationName;
        private bool _englishUnits;
        private SLDocument _ismDoc;

        public IAmAPCaseEvaluationReport.ReportInput Input
        {
            set
            {
                // Only APE_LEEP_Input is accepted; null or any other type throws
                // InvalidOperationException.
                if (value is IAmAPCaseEvaluationReport.APE_LEEP_Input)
                    _input = value as IAmAPCaseEvaluationReport.APE_LEEP_Input;
                else
                    throw new InvalidOperationException("Report input is not of required type.");
            }
            get { return _input; }
        }

        void IAmAPCaseEvaluationReport.GenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport)
        {
            if (input is IAmAPCaseEvaluationReport.APE_LEEP_Input)
            {
                // The project must implement both IHaveAPE_Leep and IHaveProjectProperties, or
                // these casts throw.
                _ismReportDataSet = ((IHaveAPE_Leep)project).APE_Leep.CreateLEEPISMReportDataset() as LEEP_ISMReportDataSet;
                _evaluationName = ((IHaveProjectProperties)project).ProjectName;
                _englishUnits = dataContext.EnglishUnitsSelected;

                // This lookup is handed to every layer model as it adds its rows to the dataset.
                var idToSectionName = EvaluationReportBase.FDRUIDToBranchNameMapping(dataContext, project);
                
                // Progress is the percentage of layer models processed; with 4 models the reports
                // read 25, 50, 75 and 100. The counters are doubles so the division keeps its
                // fraction before the cast to int.
                double maxIndex = (input as IAmAPCaseEvaluationReport.APE_LEEP_Input).LEEPLayerModels.Count,
                    currentIndex = 0;
                foreach (var ms in (input as IAmAPCaseEvaluationReport.APE_LEEP_Input).LEEPLayerModels)
                {
                    ms.AddISMReportData(_ismReportDataSet, idToSectionName);
                    progressIndicator.Report(new Tuple<string, int>(ms.FDR.LocationName, (int)((++currentIndex / maxIndex) * 100)));
                }
                // The workbook is built only for the Excel sub-report, and the Excel path of
                // SaveAndOpenReport depends on it.
                if (whichSubReport == SubreportExcel)
                {
                    createISMSLDocument(dataContext);
                }
            }
            else
            {
                throw new InvalidCastException("Input type is not of required type (APE_LEEP_Input");
            }

        }

        /// <summary>
        /// Makes a worksheet name from a branch name. It removes the characters \ / * ? : [ ], cuts
        /// the result to 31 characters, and makes it unique against usedNames. The caller, not this
        /// method, adds the result to usedNames.
        /// </summary>
        private string branchNameToWorksheetName(string branchName, HashSet<string> usedNames)
        {
            string newBranchName = branchName.Replace("\\", "");
            newBranchName = newBranchName.Replace("/", "");
            newBranchName = newBranchName.Replace("*", "");
            newBranchName = newBranchName.Replace("?", "");
            newBranchName = newBranchName.Replace(":", "");
            newBranchName = newBranchName.Replace("[", "");
            newBranchName = newBranchName.Replace("]", "");
            if (newBranchName.Length > 31)
            {
                newBranchName = newBranchName.Substring(0, 31);
            }
            var repl = 0;
            // On a clash the counter is appended to the current candidate, not to the original
            // name. So "A", with "A" and "A0" already taken, becomes "A01". When a candidate grows
            // past 31 characters, leading characters are dropped, as many as the counter has
            // digits.
            while (usedNames.Contains(newBranchName))
            {
                var replString = repl.ToString();
                newBranchName = newBranchName + replString;
                if (newBranchName.Length > 31)
                {
                    newBranchName = newBranchName.Substring(replString.Length, 31);
                }
                repl += 1;
            }
            return newBranchName;
        }

        /// <summary>
        /// Writes one group's table starting at currentRow: the section name, then a Station/ISM
        /// header row, then one row per reading. startRow is the header row, so the chart range
        /// includes the titles, and endRow is the last reading row. Example: currentRow 4 with
        /// three readings puts the name in M4, the header in row 5 and data in rows 6 to 8. That
        /// gives startRow 5, endRow 8 and a returned currentRow of 10.
        /// </summary>
        private void writeSectionData(IAmDaldaraDataContext dataContext, Dictionary<string, string> idToSectionName, Dictionary<string, List<Tuple<string, double>>> rawData, string id, ref int currentRow, out int startRow, out int endRow, out double minISM, out double maxISM, out double minStation, out double maxStation)
        {
            _ismDoc.SetCellValue($"M{currentRow++}", idToSectionName[id]);

            _ismDoc.SetCellValue($"M{currentRow}", "Station");
            _ismDoc.SetCellValue($"N{currentRow}", "ISM");

            startRow = currentRow;
            // Seeded at the extremes so the first reading sets both bounds; with no readings they
            // keep these seed values.
            minISM = Double.MaxValue;
            maxISM = Double.MinValue;
            minStation = Double.MaxValue;
            maxStation = Double.MinValue;
            bool isnans = false;
            currentRow += 1;
            foreach (var reading in rawData[id])
            {
                // Only the written cell is rounded, to whole numbers in English units and to three
                // decimals otherwise. The min/max tracking below uses the unrounded value.
                var value = Math.Round(reading.Item2, dataContext.EnglishUnitsSelected ? 0 : 3);

                double stationNumber;
                // Numeric stations are written as numbers and tracked for the axis range; any
                // other station text is written as a string.
                if (Double.TryParse(reading.Item1, out stationNumber))
                {
                    _ismDoc.SetCellValue($"M{currentRow}", stationNumber);
                    if (stationNumber < minStation) minStation = stationNumber;
                    if (stationNumber > maxStation) maxStation = stationNumber;
                }
                else
                {
                    _ismDoc.SetCellValue($"M{currentRow}", reading.Item1);
                    isnans = true;
                }
                _ismDoc.SetCellValue($"N{currentRow}", value);
                if (reading.Item2 < minISM) minISM = reading.Item2;
                if (reading.Item2 > maxISM) maxISM = reading.Item2;
                currentRow += 1;
            }
            // A single non-numeric station sets the whole group's station range to NaN. That tells
            // writeChart to leave the x-axis bounds automatic.
            if (isnans)
            {
                minStation = Double.NaN;
                maxStation = Double.NaN;
            }

            endRow = currentRow - 1;
            currentRow += 1;
        }

        /// <summary>
        /// Draws a scatter chart over the range M startRow to N endRow and places it at rows
        /// startRow to startRow+20, columns 1 to 10, left of the data. Returns the next row below
        /// both chart and table. With startRow 5 and endRow 8 it returns 26; with startRow 5 and
        /// endRow 40 it returns 41.
        /// </summary>
        private int writeChart(IAmDaldaraDataContext dataContext, int startRow, int endRow, string branchName, double minISM, double maxISM, double minStation, double maxStation)
        {
            var chart = _ismDoc.CreateChart($"M{startRow}", $"N{endRow}");
            chart.SetChartType(SLScatterChartType.ScatterWithStraightLinesAndMarkers);
            // Data series 1 is styled with black lines, width 2, and white-filled dash markers of
            // size 7.
            SLDataSeriesOptions markerSeries = chart.GetDataSeriesOptions(1);
            markerSeries.Marker.Size = 7;
            markerSeries.Marker.Symbol = DocumentFormat.OpenXml.Drawing.Charts.MarkerStyleValues.Dash;
            markerSeries.Marker.Fill.SetSolidFill(System.Drawing.Color.White, 0);
            markerSeries.Marker.Line.SetSolidLine(System.Drawing.Color.Black, 0);
            markerSeries.Line.SetSolidLine(System.Drawing.Color.Black, 0);
            markerSeries.Line.Width = 2;
            chart.SetDataSeriesOptions(1, markerSeries);


            var boldFont = new SLFont() { Italic = false, Bold = true };
            boldFont.SetFont("Franklin Gothic Book", 14);

            var richTextString = new SLRstType();
            richTextString.AppendText(branchName, boldFont);
            // The branch name is set as the title but then hidden by ShowChartTitle(false); the
            // same name is written in cell A3 of the sheet.
            chart.Title.SetTitle(richTextString);
            chart.ShowChartTitle(false);

            var primaryTextAxis = chart.PrimaryTextAxis;
            // The x-axis bounds are fixed to the station range only when every station in the
            // group was numeric.
            if(!double.IsNaN(minStation) && !double.IsNaN(maxStation))
            {
                primaryTextAxis.MinimumValue = minStation;
                primaryTextAxis.MaximumValue = maxStation;
            }

            boldFont = new SLFont() { Italic = false, Bold = true };
            boldFont.SetFont("Franklin Gothic Book", 10);

            richTextString = new SLRstType();
            richTextString.AppendText("Station Number", boldFont);

            primaryTextAxis.Title.SetTitle(richTextString);
            primaryTextAxis.ShowTitle = true;

            var primaryValueAxis = chart.PrimaryValueAxis;
            string stringDescrip = dataContext.EnglishUnitsSelected ? "ISM, kips/in." : "ISM, kN/μm";
            
            primaryValueAxis.Title.SetTextRotated270Degrees();
            primaryValueAxis.Minimum = 0;
            // The y-axis starts at 0 and ends at maxISM rounded up to a multiple of 100; for
            // example, 237.4 gives 300. Its title reuses the 10-point bold font made for the
            // x-axis.
            primaryValueAxis.Maximum = Math.Ceiling(maxISM / 100) * 100;

            richTextString = new SLRstType();
            richTextString.AppendText(stringDescrip, boldFont);

            primaryValueAxis.Title.SetTitle(richTextString);
            primaryValueAxis.ShowTitle = true;

            chart.HideChartLegend();
            chart.PlotArea.Border.Width = 2;
            chart.PlotArea.Border.SetSolidLine(SLThemeColorIndexValues.Dark1Color, 0, 0);
            chart.Border.Width = 2;
            chart.Border.SetSolidLine(SLThemeColorIndexValues.Dark1Color, 0, 0);

            chart.SetChartPosition(startRow, 1, startRow + 20, 10);
            _ismDoc.InsertChart(chart);

            return Math.Max(startRow + 20 + 1, endRow + 1);
        }

        /// <summary>
        /// Builds _ismDoc from the ISMReportData table. All rows are grouped first, and then each
        /// group is written in sorted id order. A new worksheet starts whenever a group's branch
        /// name differs from the previous group's.
        /// </summary>
        private void createISMSLDocument(IAmDaldaraDataContext dataContext)
        {
            _ismDoc = new SLDocument();

            var dataBySection = new Dictionary<string, List<Tuple<string, double>>>();
            var sectionToId = new Dictionary<string, string>();
            var attachedToSection = new Dictionary<string, string>();
            foreach (DataRow row in _ismReportDataSet.Tables["ISMReportData"].Rows)
            {
                string branchName = $"{row["BranchName"]}";
                string section = $"{row["Section"]}";
                // The key joins branch, section and layer model, so each layer model of a section
                // gets its own table and chart. Because the key begins with Branch, groups of one
                // branch sort next to each other.
                string id =  $"{row["Branch"]}::{row["Section"]}-{row["LayerModel"]}";
                // Rows with an empty BranchName use their section as the worksheet name.
                if(branchName == "")
                {
                    branchName = section;
                }
                List<Tuple<string, double>> dataForSection;
                if (dataBySection.ContainsKey(id))
                {
                    dataForSection = dataBySection[id];
                } else
                {
                    dataForSection = new List<Tuple<string, double>>();
                    dataBySection.Add(id, dataForSection);
                    attachedToSection.Add(id, section);
                    // sectionToId maps a group id to its branch name. attachedToSection maps the
                    // id to its section and is what writeSectionData receives as idToSectionName.
                    sectionToId.Add(id, branchName);
                }
                
                double ism;
                // Rows whose ISM value does not parse as a number are left out of the table.
                if (Double.TryParse(row["ISM"].ToString(), out ism))
                {
                    dataForSection.Add(new Tuple<string, double>(row["Station"].ToString(), ism));
                }
            }

            var worksheetNames = new HashSet<string>();
            var lastBranch = "";
            var currentRow = 1;
            foreach (var id in dataBySection.Keys.OrderBy(id => id))
            {
                var branchName = sectionToId[id];
                // If a branch name comes back after a different branch, branchNameToWorksheetName
                // gives it a new, distinct sheet name.
                if (branchName != lastBranch)
                {
                    var worksheetName = branchNameToWorksheetName(branchName, worksheetNames);
                    // For the first sheet, the workbook's default worksheet is renamed rather than
                    // a new one added.
                    if (worksheetNames.Count == 0)
                    {
                        var curWorksheetName = _ismDoc.GetCurrentWorksheetName();
                        _ismDoc.RenameWorksheet(curWorksheetName, worksheetName);
                    } else
                    {
                        _ismDoc.AddWorksheet(worksheetName);
                    }
                    worksheetNames.Add(worksheetName);
                    // The header cells go to the current worksheet, which is the one just renamed
                    // or added. Tables on each new sheet then start at row 4.
                    _ismDoc.SetCellValue("A1", SubreportExcel);
                    _ismDoc.SetCellValue("A2", "PCASE Version: " + dataContext.PCASEVersion);
                    _ismDoc.SetCellValue("A3", branchName);
                    
                    currentRow = 4;


                }

                double minISM, maxISM, minStation, maxStation;
                int startRow, endRow;
                writeSectionData(dataContext, attachedToSection, dataBySection, id, ref currentRow, out startRow, out endRow, out minISM, out maxISM, out minStation, out maxStation);


                // The next group starts at the row returned by writeChart, not at the row left by
                // writeSectionData.
                currentRow = writeChart(dataContext, startRow, endRow, branchName, minISM, maxISM, minStation, maxStation);
                lastBranch = branchName;
            }

        }

        bool IAmAPCaseEvaluationReport.LayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID)
        {
            if (!(layerModel is IAmALEEP_LayerSet)) return false;
            var layerSet = layerModel as IAmALEEP_LayerSet;
            return layerSet.NDTs.Count() > 0;
        }

        /// <summary>
        /// Any name other than SubreportStandard takes the Excel path. That path needs _ismDoc from
        /// a GenerateReport call made for SubreportExcel.
        /// </summary>
        void IAmAPCaseEvaluationReport.SaveAndOpenReport(IAmDaldaraDataContext dataContext, string subReportName)
        {
            if (subReportName == SubreportStandard)
            {
                var viewer = new NDT_ISMReport(_ismReportDataSet, _evaluationName,
                    "PCASE " + dataContext.PCASEVersion,
                    _englishUnits);
                viewer.Show();
            } else
            {
                var saveFileDialog = new SaveFileDialog();
                saveFileDialog.Filter = "Excel Worksheets|*.xlsx";
                // The default file name, "ISM Report.xlsx", comes from ReportName.
                saveFileDialog.FileName = this.ReportName + ".xlsx";
                saveFileDialog.RestoreDirectory = true;
                if(saveFileDialog.ShowDialog() == DialogResult.OK && !String.IsNullOrEmpty(saveFileDialog.FileName))
                {
                    // A failed save only shows a message box; the code still goes on to try
                    // opening the chosen file.
                    try
                    {
                        _ismDoc.SaveAs(saveFileDialog.FileName);
                    }
                    catch (Exception e)
                    {
                        MessageBox.Show("Error: " + e.Message + ". Is the selected file open or in use?",
                        "Can't Save Report File", MessageBoxButtons.OK, MessageBoxIcon.Error);

                    }
                    try
                    {   
                        // Opens the saved file with whatever application the system associates
                        // with its type.
                        Process.Start(@saveFileDialog.FileName);
                    }
                    catch (Exception e)
                    {
                        MessageBox.Show("Error: " + e.Message + ". Do you have Excel installed?",
                        "Cannot Open Excel", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }
    }

}
