/*
 * Turns back-calculated FWD layer models into Excel worksheets for three sub-reports:
 * backcalculation results, modulus tables with a backcalculation settings sheet, and
 * representative basins. OnLayerModelIsRelevantToMe filters the layer models for each sub-report,
 * and OnGenerateReport routes each sub-report ID to one builder method. Each builder adds a sheet,
 * writes a title header, then walks the layer sets in a sorted order and writes rows, passing a
 * ref row counter through every helper so each call starts where the previous one stopped. Column
 * layout depends on whether the project's service code is Navy or not, and all cell styles are
 * instance fields built in the constructor or lazily on first use. The backcalculation results are
 * delegated to a nested SectionListReportHelper subclass that adds per-layer and per-drop columns.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using pc07.DS;
using System.Linq;
using pc07;
using SMS04;
using C1.C1Excel;
using SMS04AddIn.UI;
using pcToolsCore;
using System.Data;
using pc07.NDT_FWD_Readers;
using pc07.UI.Common;
using static pcToolsCore.StaticLibraryTypes.LayerTypes;
using static pcToolsCore.StaticLibraryTypes.EMLECalculationOptions;

namespace obvoVan
{
    /// <summary>
    /// This class generates NDT reports that go to Excel.
    /// </summary>
    internal class Reports_NDT : EvaluationReportBase
    {
        #region "Constants / Readonly"

        /// <summary>
        /// IDs of the three sub-reports. They are passed to the base class in the constructor and
        /// compared with whichSubReport and subReportID, so changing one string renames the
        /// sub-report and its routing together; _repBasinSubReport is also used as a sheet name and
        /// report title.
        /// </summary>
        public const string _backCalculationSubReport = "Backcalculation Results";
        public const string _modulusSubReport = "Modulus Tables";
        public const string _repBasinSubReport = "Representative Basins";

        /// <summary>
        /// Passes the report title, the three sub-report IDs and the value 8 to the base, then
        /// builds the border styles used by the header and data cells, each created against XLBook.
        /// </summary>
        internal Reports_NDT(IOpenExcelReportData dataContext)
            : base(dataContext, "FWD Reports", new List<string>() { _backCalculationSubReport, _modulusSubReport, _repBasinSubReport }, 8)
        {
            // One bold 10-point Arial font is shared by all five header styles below.
            Font headerFont = new Font("Arial", 10f, FontStyle.Bold);

            // Header style with medium borders on all four sides; it is applied to the merged
            // "Layer n" headings of the modulus table.
            _mediumBorderHeaderStyle = new XLStyle(XLBook)
            {
                Font = headerFont,
                BorderTop = XLLineStyleEnum.Medium, BorderColorTop = Color.Black,
                BorderBottom = XLLineStyleEnum.Medium, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Medium, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Medium, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = true
            };
            _mediumBorderNoTopHeaderStyle = new XLStyle(XLBook)
            {
                Font = headerFont,
                BorderTop = XLLineStyleEnum.None,
                BorderBottom = XLLineStyleEnum.Medium, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Medium, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Medium, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = true
            };
            // Medium left and bottom, thin right, no top: marks the left edge of a header group,
            // such as the first sub-column of a layer block or the section column.
            _mediumBorderBottomLeftHeaderStyle = new XLStyle(XLBook)
            {
                Font = headerFont,
                BorderTop = XLLineStyleEnum.None,
                BorderBottom = XLLineStyleEnum.Medium, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Medium, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Thin, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = true
            };
            // Mirror of the previous style with the medium border on the right; it closes a header
            // group, and the representative-basin header uses it for most of its headings.
            _mediumBorderBottomRightHeaderStyle = new XLStyle(XLBook)
            {
                Font = headerFont,
                BorderTop = XLLineStyleEnum.None,
                BorderBottom = XLLineStyleEnum.Medium, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Thin, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Medium, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = true
            };
            // Thin sides with a medium bottom, for the middle sub-columns of a layer block.
            _mediumBorderBottomHeaderStyle = new XLStyle(XLBook)
            {
                Font = headerFont,
                BorderTop = XLLineStyleEnum.None,
                BorderBottom = XLLineStyleEnum.Medium, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Thin, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Thin, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = true
            };
            // The data-cell styles from here on have thin top and bottom borders and no word wrap;
            // they differ only in which side carries a medium border.
            _mediumBorderLeftStyle = new XLStyle(XLBook)
            {
                BorderTop = XLLineStyleEnum.Thin, BorderColorTop = Color.Black,
                BorderBottom = XLLineStyleEnum.Thin, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Medium, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Thin, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = false
            };
            _mediumBorderRightStyle = new XLStyle(XLBook)
            {
                BorderTop = XLLineStyleEnum.Thin, BorderColorTop = Color.Black,
                BorderBottom = XLLineStyleEnum.Thin, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Thin, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Medium, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = false
            };
            _mediumBorderLeftRightStyle = new XLStyle(XLBook)
            {
                BorderTop = XLLineStyleEnum.Thin, BorderColorTop = Color.Black,
                BorderBottom = XLLineStyleEnum.Thin, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Medium, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Medium, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = false
            };
            // Thin borders on every side; used for layer type cells and, once cloned, for the
            // group rows of non-Navy representative-basin reports.
            _internalCellStyle = new XLStyle(XLBook)
            {
                BorderTop = XLLineStyleEnum.Thin, BorderColorTop = Color.Black,
                BorderBottom = XLLineStyleEnum.Thin, BorderColorBottom = Color.Black,
                BorderLeft = XLLineStyleEnum.Thin, BorderColorLeft = Color.Black,
                BorderRight = XLLineStyleEnum.Thin, BorderColorRight = Color.Black,
                AlignVert = XLAlignVertEnum.Center, AlignHorz = XLAlignHorzEnum.Center,
                WordWrap = false
            };
        }

        #endregion


        #region Protected Overrides

        /// <summary>
        /// This is a method that every application-specific sub class needs to implement
        /// </summary>
        /// <param name="dataContext"></param>
        /// <param name="project"></param>
        /// <param name="layerModel"></param>
        /// <returns></returns>
        protected override bool OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID)
        {
            // Only IAmALEEP_LayerSet models can appear in these sub-reports; any other layer set
            // is rejected.
            if (!(layerModel is IAmALEEP_LayerSet theLayerSet)) { return false; }

            // A model with no NDTs has nothing to report in any of the three sub-reports.
            IEnumerable<IAmALEEP_NDT> boringsToTest = theLayerSet.NDTs;
            if (boringsToTest.Count() == 0)
                return false;

            // The representative-basin sub-report also needs at least one NDT flagged RepBasin.
            if (subReportID == _repBasinSubReport)
            {
                if (boringsToTest.Where(n => n.RepBasin).FirstOrDefault() == null) { return false; }
            }

            // The model is relevant as soon as one NDT has run at least one iteration and produced
            // backcalculated layers; for three NDTs with TotalIterations 0, 5 and 5 where only the
            // third has layers, true is returned at the third.
            foreach (var theNDT in boringsToTest)
            {
                if (theNDT.TotalIterations > 0)
                {
                    if (theNDT.Layers.Count() > 0)
                        return true;
                }
            }
            // Reached when no NDT has both iterations and layers.
            return false;
        }

        /// <summary>
        /// this is the method responsible for actually filling in the Excel worksheets with all the data
        /// until you create an override for this method i will not have any reporting to excel
        /// </summary>
        /// <param name="progressIndicator"></param>
        /// <param name="dataContext"></param>
        /// <param name="project"></param>
        /// <param name="input"></param>
        protected override void OnGenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport = "")
        {
            // Every sub-report needs the LEEP-specific input because it carries LEEPLayerModels;
            // any other input type throws below.
            if (input is IAmAPCaseEvaluationReport.APE_LEEP_Input theInput)
            {
                // Sub-report IDs are matched exactly; any other value, including the default empty
                // string, falls through to the representative-basin branch.
                if (whichSubReport == _backCalculationSubReport)
                {
                    runBackcalculationReport(progressIndicator, theInput.LEEPLayerModels, dataContext, project.DefaultDate);
                }
                else if (whichSubReport == _modulusSubReport)
                {
                    runModulusReport(progressIndicator, theInput.LEEPLayerModels, dataContext, project);
                }
                else
                {
                    generateRepBasinsReport(progressIndicator, theInput.LEEPLayerModels, dataContext, project);
                }
            }
            else
            {
                throw new InvalidCastException("Input report type is not valid for this report (need APE_LEEP_Input)");
            }
        }

        /// <summary>
        /// The nested helper owns the layout of this sheet; this class passes itself as owner, plus
        /// the sheet name, the title, the fixed argument 23, the layer sets and the project date.
        /// </summary>
        private void runBackcalculationReport(ProgressForAsync progressIndicator, IList<IAmALEEP_LayerSet> leepList, IAmDaldaraDataContext dataContext, DateTime projectDate)
        {
            var backcalcGenerator = new BackcalculationSectionListHelper(this, dataContext);
            backcalcGenerator.GenerateSectionListReport(progressIndicator, dataContext, "BackcalculationResults", "Backcalculation Results Report", 23, leepList, projectDate);
        }

        #endregion

        #region Report Building

        /// <summary>
        /// Styles shared by all rows of a sheet. The first nine are set in the constructor; the
        /// last three stay null until the matching lazy property builds them.
        /// </summary>
        private C1.C1Excel.XLStyle _mediumBorderHeaderStyle;
        private C1.C1Excel.XLStyle _mediumBorderNoTopHeaderStyle;
        private C1.C1Excel.XLStyle _mediumBorderBottomLeftHeaderStyle;
        private C1.C1Excel.XLStyle _mediumBorderBottomHeaderStyle;
        private C1.C1Excel.XLStyle _mediumBorderBottomRightHeaderStyle;
        private C1.C1Excel.XLStyle _mediumBorderLeftStyle;
        private C1.C1Excel.XLStyle _mediumBorderRightStyle;
        private C1.C1Excel.XLStyle _mediumBorderLeftRightStyle;
        private C1.C1Excel.XLStyle _internalCellStyle;
        private C1.C1Excel.XLStyle _thicknessStyle;
        private C1.C1Excel.XLStyle _modulusStyle;
        private C1.C1Excel.XLStyle _percentErrorStyle;

        /// <summary>
        /// Units label appended to pressure and modulus headings, read from EnglishUnitsSelected
        /// each time a heading is built: "(psi)" for English units, "(MPa)" otherwise.
        /// </summary>
        protected string PressureUnits
        {
            get
            {
                if (!EnglishUnitsSelected) { return "(MPa)"; }
                else { return "(psi)"; }
            }
        }

        /// <summary>
        /// Units label for thickness headings: "(in)" for English units, "(mm)" otherwise.
        /// </summary>
        protected string ThicknessUnits
        {
            get
            {
                if (!EnglishUnitsSelected) { return "(mm)"; }
                else { return "(in)"; }
            }
        }

        /// <summary>
        /// Splits a location name into (branch ID, section ID): the text after the last "::" is the
        /// section and the segment just before it is the branch. "Use::BR1::S2" and "BR1::S2" both
        /// give ("BR1", "S2"); "S2" with no separator gives ("UNKNOWN", "S2"). The tuple is also
        /// used as a sort key, which orders by branch and then by section.
        /// </summary>
        private Tuple<string, string> parseLocationName(string locationName)
        {
            int idx = locationName.LastIndexOf("::");
            string sectionID;
            string branchID;

            if (idx >= 0)
            {
                sectionID = locationName.Substring(idx + 2);
                string branchPortion = locationName.Substring(0, idx);

                // Only the last segment of the remaining text is kept, so any leading segments
                // such as a branch use name are dropped.
                idx = branchPortion.LastIndexOf("::");
                if (idx >= 0)
                    branchID = branchPortion.Substring(idx + 2);
                else
                    branchID = branchPortion;
            }
            else
            {
                // With no separator the whole name is taken as the section and the branch gets a
                // fixed placeholder.
                sectionID = locationName;
                branchID = "UNKNOWN";
            }
            return new Tuple<string, string>(branchID, sectionID);
        }

        // Army's naming convention for FWD locaitons is branchUseName::branchID::sectionID
        // Normal naming convention for FWD locations is branchID::sectionID
        // sectID appears to be where things are sorted - runways, taxiways, aprons, taxilanes, etc., but for other users it doesn't do this.
        private string repBasinOrderingString(IFeatureDataRecord fdr, Dictionary<string, string> fdrUIDToBranchName, bool isArmy)
        {
            // set ordering for Army reports
            string sectID = fdr.BranchUseName.ToUpper();
            // Army keys start with a group code tested in this order: "0" for runway, "1" overrun,
            // "2" taxiway, "3" apron, so a use name containing both RUNWAY and TAXIWAY gets "0".
            // Use names matching none keep their upper-cased text as the prefix.
            if (isArmy)
            {
                if (sectID.Contains("RUNWAY")) { sectID = "0"; }
                else if (sectID.Contains("OVERRUN")) { sectID = "1"; }
                else if (sectID.Contains("TAXIWAY")) { sectID = "2";}
                else if (sectID.Contains("APRON")) { sectID = "3"; }
            }
            else
            {
                // Non-Army keys have an empty prefix, so they sort by branch and then section
                // only.
                sectID = "";
            }

            var branchAndSectionIDs = parseLocationName(fdr.LocationName);

            // For Army projects with a mapped FDR UniqueID, the mapped branch name replaces the
            // parsed branch ID. Example: use name "MAIN RUNWAY", mapped name "RW 1" and location
            // "X::B1::S3" give "0::RW 1::S3".
            if (fdrUIDToBranchName.ContainsKey(fdr.UniqueID) & isArmy)
            {
                return sectID + "::" + fdrUIDToBranchName[fdr.UniqueID] + "::" + branchAndSectionIDs.Item2;
            }
            else
            {
                // Otherwise the key is prefix::branch::section from the location name, such as
                // "::B1::S3" for a non-Army project.
                return sectID + "::" + branchAndSectionIDs.Item1 + "::" + branchAndSectionIDs.Item2;
            }
        }

        /// <summary>
        /// Writes two sheets, the modulus table and then "Backcalculation Settings", each with its
        /// rows sorted by parsed (branch, section) and each with its own progress pass.
        /// </summary>
        private void runModulusReport(ProgressForAsync progressIndicator, IList<IAmALEEP_LayerSet> LEEPList, IAmDaldaraDataContext DataContext, IAmDaldaraProject proj)
        {
            base.SheetAdd(_modulusSubReport, "");

            // for formatting, we need to know the maximum number of layers
            int maxLayers = LEEPList.Max(a => a.LayersCollection.Where(l => l.LayerTypeID != TypeIDs.UNKNOWN && l.LayerTypeID != TypeIDs.BEDROCK).Count());
            // maxLayers, the largest count of non-UNKNOWN, non-BEDROCK layers over all sets, fixes
            // the column blocks of every row on the sheet; currentRow starts at the top of the
            // sheet.
            int currentRow = 0;
            // Only the exact service code "2 - Navy" selects the Navy layout with a separate
            // branch column and two trailing error columns; every other code gets the single
            // section column.
            bool isNavy = (proj.UID_ServiceCode == "2 - Navy");

            // The header writes its rows and leaves currentRow on the first data row.
            generateModulusReportHeader(DataContext, proj, maxLayers, isNavy, ref currentRow);

            if (LEEPList.Count > 0)
            {
                StartReportProgressBar(progressIndicator, LEEPList.Count);
                // Sorting on the parsed tuple orders rows by branch ID and then section ID; the
                // name is parsed again inside the loop to get the IDs for the row.
                foreach (var ls in LEEPList.OrderBy(a => parseLocationName(a.FDR.LocationName)))
                {
                    var branchAndSectionIDs = parseLocationName(ls.FDR.LocationName);
                    IncrementReportProgress(progressIndicator, branchAndSectionIDs.Item2);
                    generateSectionModulusRow(branchAndSectionIDs, maxLayers, ls, isNavy, ref currentRow);
                }
            }

            // Column widths are fitted after all rows are written, so they account for the data as
            // well as the headings.
            base.AutoSizeColumns(true);

            base.SheetAdd("Backcalculation Settings", "");

            // The second sheet is written from its top, so the row counter restarts.
            currentRow = 0;
            // The settings header merges its title over three columns, matching the three values
            // written per row.
            generateBackcalculationHeader(DataContext, proj.DefaultDate, ref currentRow);

            if (LEEPList.Count > 0)
            {
                // The progress bar is restarted with the same count for the second pass.
                StartReportProgressBar(progressIndicator, LEEPList.Count);
                foreach (var ls in LEEPList.OrderBy(a => parseLocationName(a.FDR.LocationName)))
                {
                    var branchAndSectionIDs = parseLocationName(ls.FDR.LocationName);
                    IncrementReportProgress(progressIndicator, branchAndSectionIDs.Item2);
                    // The settings rows show only the section ID, without the branch.
                    generateSectionBackcalculationRow(branchAndSectionIDs.Item2, ls, ref currentRow);
                }
            }

            base.AutoSizeColumns(true);
        }

        /// <summary>
        /// Builds a two-row column header: the first row holds merged "Layer n" headings over each
        /// layer block, the second holds the per-layer sub-headings, and identifying and error
        /// columns are merged down through both rows. Layers 1 and 2 take four columns (with Flex.
        /// Str.) and later layers three, matching the blocks written by generateSectionModulusRow.
        /// </summary>
        private void generateModulusReportHeader(IAmDaldaraDataContext dataContext, IAmDaldaraProject proj, int maxLayers, bool isNavy, ref int currentRow)
        {
            // numLayerCols is the number of identifying columns before the first layer block;
            // numBasinCols counts the non-layer columns for merging the title.
            int numBasinCols = 1;
            int numLayerCols = 1;

            if (isNavy)
            {
                numBasinCols = 4; // branch, section and the 2 error columns
                numLayerCols = 2; // branch and section
            }
            // Col heading will take layer 1 (4 cols) + layer 2 (4) + each additional by (3) + the non-layer cols
            int numColsToMerge = (maxLayers - 2) * 3 + (4 + 4) + (numBasinCols);
            // The title merges over numColsToMerge columns; Navy with maxLayers 4 gives (4 - 2) *
            // 3 + 8 + 4 = 18, which is 2 identifying columns, blocks of 4, 4, 3 and 3, and 2 error
            // columns.
            GenerateEvaluationReportHeader(dataContext, "Layered Elastic Model Data", "Inspection Date: " + proj.DefaultDate.ToShortDateString(), numColsToMerge, ref currentRow);

            List<object> columnNameList = new List<object>();

            // Layer blocks begin after the identifying columns: column 2 for Navy, column 1
            // otherwise.
            int startCol = numLayerCols;
            XLCellRange cellsToMerge;

            // For an Army sheet with maxLayers 3, the blocks cover columns 1 to 4, 5 to 8 and 9 to
            // 11.
            for (int layerNum = 0; layerNum < maxLayers; layerNum++)
            {
                if (layerNum <= 1) // first 2 layers need 4 cols
                    cellsToMerge = new XLCellRange(currentRow, currentRow, startCol, startCol + 3);
                else
                    cellsToMerge = new XLCellRange(currentRow, currentRow, startCol, startCol + 2);
                CurrentSheet.MergedCells.Add(cellsToMerge);
                cellsToMerge.Style = this._mediumBorderHeaderStyle;
                cellsToMerge.Value = string.Format("Layer {0}", layerNum + 1);
                cellsToMerge.Style.AlignHorz = XLAlignHorzEnum.Center;
                cellsToMerge.Style.AlignVert = XLAlignVertEnum.Center;
                cellsToMerge.Style.WordWrap = true;

                if (layerNum <= 1)
                    startCol += 4;
                else
                    startCol += 3;
            }

            // columnNameList is still empty here; the post-increment moves currentRow to the
            // sub-heading row, so the identifying and error merges below span currentRow - 1 to
            // currentRow.
            AddValues(currentRow++, 1, columnNameList);
            int currCol = 0;

            // The branch column exists only in the Navy layout; otherwise the section column sits
            // at column 0.
            if (isNavy) // Don't need branch for Army
            {
                // ---------------- branch
                cellsToMerge = new XLCellRange(currentRow - 1, currentRow, currCol, currCol);
                CurrentSheet.MergedCells.Add(cellsToMerge);
                cellsToMerge.Style = this._mediumBorderBottomLeftHeaderStyle;
                cellsToMerge.Value = "Branch ID";
                currCol++;
            }
            // ---------------- sectionID
            cellsToMerge = new XLCellRange(currentRow - 1, currentRow, currCol, currCol);
            CurrentSheet.MergedCells.Add(cellsToMerge);
            cellsToMerge.Style = this._mediumBorderBottomLeftHeaderStyle;
            cellsToMerge.Value = isNavy ? "Section ID" : "Section";

            // then columns for the layers - thickness, type, modulus, flex str
            columnNameList.Clear();
            // Sub-headings per layer: four for layers 1 and 2 and three after that, so the list
            // length equals the total width of the layer blocks.
            for (int layerNum = 0; layerNum < maxLayers; layerNum++)
            {
                columnNameList.Add("Thickness " + ThicknessUnits);
                columnNameList.Add("Type");
                columnNameList.Add("Modulus " + PressureUnits);
                if (layerNum <= 1) // can only have flexural strength for layers 1 and 2
                {
                    columnNameList.Add("Flex. Str. " + PressureUnits);
                }
            }

            AddValues(currentRow, numLayerCols, columnNameList);

            // The error columns start right after the last layer block.
            currCol = numLayerCols + columnNameList.Count;

            if (isNavy)
            {
                // ---------------- backcalc error
                cellsToMerge = new XLCellRange(currentRow - 1, currentRow, currCol, currCol);
                CurrentSheet.MergedCells.Add(cellsToMerge);
                cellsToMerge.Style = this._mediumBorderBottomLeftHeaderStyle;
                cellsToMerge.Value = "Basin Error (%)";
                currCol++;

                // ---------------- modulus error
                cellsToMerge = new XLCellRange(currentRow - 1, currentRow, currCol, currCol);
                CurrentSheet.MergedCells.Add(cellsToMerge);
                cellsToMerge.Style = this._mediumBorderBottomRightHeaderStyle;
                cellsToMerge.Value = "Modulus Error (%)";
            }
            // Walks the blocks again to set edge styles on the sub-heading row: the left-edge
            // style on each block's first cell, the middle style next, and the right-edge style on
            // the fourth cell of layers 1 and 2.
            currCol = numLayerCols;
            for (int layerNum = 0; layerNum < maxLayers; layerNum++)
            {
                if (layerNum <= 1) // can only have flexural strength for layers 1 and 2
                {
                    CurrentSheet[currentRow, currCol].Style = _mediumBorderBottomLeftHeaderStyle;
                    CurrentSheet[currentRow, currCol + 1].Style = _mediumBorderBottomHeaderStyle;
                    CurrentSheet[currentRow, currCol + 2].Style = _mediumBorderBottomHeaderStyle;
                    CurrentSheet[currentRow, currCol + 3].Style = _mediumBorderBottomRightHeaderStyle;
                    currCol += 4;
                }
                else
                {
                    CurrentSheet[currentRow, currCol].Style = _mediumBorderBottomLeftHeaderStyle;
                    CurrentSheet[currentRow, currCol + 1].Style = _mediumBorderBottomHeaderStyle;
                    CurrentSheet[currentRow, currCol + 2].Style = _mediumBorderBottomHeaderStyle;
                    currCol += 3;
                }
            }
            // Leaves currentRow on the first data row.
            currentRow++;
        }

        /// <summary>
        /// Settings header: a title merged over three columns, then one heading row for section,
        /// method and bedrock flag.
        /// </summary>
        private void generateBackcalculationHeader(IAmDaldaraDataContext dataContext, DateTime projectDate, ref int currentRow)
        {
            GenerateEvaluationReportHeader(dataContext, "Backcalculation Parameter Settings", "Inspection Date: " + projectDate.ToShortDateString(), 3, ref currentRow);

            var backcalcHeader = new List<object>() { "Section", "Backcalculation Method", "Bedrock Layer?" };

            AddValues(currentRow, 0, (List<object>)backcalcHeader);
            CurrentSheet[currentRow, 0].Style = _mediumBorderBottomLeftHeaderStyle;
            CurrentSheet[currentRow, 1].Style = _mediumBorderBottomHeaderStyle;
            CurrentSheet[currentRow, 2].Style = _mediumBorderBottomHeaderStyle;

            currentRow++;
        }

        /// <summary>
        /// Writes one modulus-table row, which must fill exactly the header's columns. Sections
        /// with fewer layers than maxLayers are padded with blank cells placed before their last
        /// layer, so the last layer always sits in the final block. Navy rows end with the
        /// representative drop's basin and modulus errors.
        /// </summary>
        private void generateSectionModulusRow(Tuple<string, string> branchAndSectionIDs, int maxLayers, ILayerSet ls, bool isNavy, ref int currentRow)
        {
            var theRow = new List<object>();
            // layerOffset is the number of identifying cells before the first layer block; it sets
            // the padding threshold below.
            int layerOffset = isNavy ? 2 : 1;

            if (isNavy)
            {
                theRow.Add(branchAndSectionIDs.Item1); // branch ID
                theRow.Add(branchAndSectionIDs.Item2); // section name 
            }
            else
                theRow.Add(branchAndSectionIDs.Item2); // just section name

            // The position of a layer in this filtered OrderedLayers list decides which block it
            // fills.
            List<ILayer> layersNotUserDefinedLayer = new List<ILayer>();
            foreach(IAmALEEP_Layer curLayer in ls.OrderedLayers)
            {
                // UNKNOWN and BEDROCK are dropped here as in maxLayers. Both filters decide how
                // many cells a row fills, so they must be kept in step with each other.
                if(curLayer.LayerTypeID != TypeIDs.UNKNOWN && curLayer.LayerTypeID != TypeIDs.BEDROCK) { layersNotUserDefinedLayer.Add(curLayer); }
            }
            int numLayers = layersNotUserDefinedLayer.Count();
            // Number of blocks to pad; maxLayers 4 and a two-layer section give 2.
            int numEmptyLayers = maxLayers - numLayers;
            int numLayersAdded = 0;

            foreach (var l in layersNotUserDefinedLayer)
            {
                if (numLayersAdded == numLayers - 1) // skip the empty layers if we're at the last regular layer
                {
                    // don't harcode limits here - have at least 4 before trimming if the next layer (empty or bedrock) has a flex strength
                    for (int nel = 1; nel <= numEmptyLayers; nel++)
                    {
                        // Each padded block is 4 cells until the row holds layerOffset + 8 cells
                        // (both four-column blocks filled), then 3. Army, maxLayers 4, two layers:
                        // after layer 1 the row has 5 cells, padding adds 4 (to 9) and then 3 (to
                        // 12), and layer 2 fills columns 12 to 14, the fourth block.
                        int limit = theRow.Count >= layerOffset + 8 ? 3 : 4;
                        for (int emptyValsAdded = 1; emptyValsAdded <= limit; emptyValsAdded++)
                        {
                            theRow.Add("");
                        }
                    }
                }
                // Thickness, type ID and modulus fill the first three cells of the block.
                theRow.Add(l.uThickness);
                theRow.Add(l.LayerType.TypeID.ToString());
                theRow.Add(l.uModulus);
                // The Flex. Str. value is written only for layers 1 and 2 and only when another
                // layer lies below. A two-layer section therefore gets no Flex. Str. value on its
                // second layer: the padding limit above makes up that cell, or with no more than
                // two layer blocks, where the last layer stands under a Flex. Str. heading, the
                // empty cell below does.
                if (numLayersAdded <= 1 && numLayersAdded < numLayers - 1)// can only have flexural strength for layers 1 and 2 and if there's another layer below (e.g. 1 only has 1 layer)
                {
                    // A zero or negative flexural strength is shown as a blank cell rather than a
                    // number.
                    if (l.uFlexStrength > 0)
                    {
                        theRow.Add(l.uFlexStrength);
                    }
                    else { theRow.Add(""); }
                }
                else if (maxLayers <= 2) { theRow.Add(""); }
                // Counts layers written; comparing it with numLayers - 1 detects the last layer.
                numLayersAdded++;
            }

            // Navy rows end with two values after the layer blocks, under the two error headings.
            if (isNavy)
            {
                // basin error and modulus for representative drop appended at the end
                var repDrop = ls.NDTs.Where(n => n.RepBasin).FirstOrDefault();
                // The first NDT flagged RepBasin supplies the errors; with none, zeros are written
                // rather than blanks.
                if (repDrop != null)
                {
                    theRow.Add(repDrop.BasinError);
                    theRow.Add(repDrop.ModulusError);
                }
                else
                {
                    theRow.Add(0);
                    theRow.Add(0);
                }
            }

            // Styles are set on the row's cells before the values are written, following the same
            // block layout as the header.
            CurrentSheet[currentRow, 0].Style = _mediumBorderLeftStyle;
            if(isNavy)
            {
                CurrentSheet[currentRow, 1].Style = _mediumBorderRightStyle;
            }
            // Same starting column as numLayerCols in the header.
            int currentCol = isNavy ? 2 : 1;
            // Type cells get the plain internal style; thickness, modulus and flex strength cells
            // get the lazily built number formats.
            for (int layerNum = 0; layerNum < maxLayers; layerNum++)
            {
                if (layerNum <= 1) // first 2 layers need 4 cols
                {
                    CurrentSheet[currentRow, currentCol].Style = this.thicknessStyle;
                    CurrentSheet[currentRow, currentCol + 1].Style = _internalCellStyle;
                    CurrentSheet[currentRow, currentCol + 2].Style = this.modulusStyle;
                    CurrentSheet[currentRow, currentCol + 3].Style = this.modulusStyle;
                    currentCol += 4;
                }
                else
                {
                    CurrentSheet[currentRow, currentCol].Style = this.thicknessStyle;
                    CurrentSheet[currentRow, currentCol + 1].Style = _internalCellStyle;
                    CurrentSheet[currentRow, currentCol + 2].Style = this.modulusStyle;
                    currentCol += 3;
                }
            }
            if (isNavy)
            {
                CurrentSheet[currentRow, currentCol].Style = this.percentErrorStyle;
                CurrentSheet[currentRow, currentCol + 1].Style = this.percentErrorStyle;
            }
            // Writes theRow from column 0 and moves to the next row.
            AddValues(currentRow++, 0, (List<object>)theRow);
        }

        /// <summary>
        /// Cloned once from the left-edge style; its format is chosen from EnglishUnitsSelected
        /// when first read and then kept for this instance: two decimals for English units, whole
        /// numbers otherwise.
        /// </summary>
        private C1.C1Excel.XLStyle thicknessStyle
        {
            get
            {
                if (_thicknessStyle == null)
                {
                    _thicknessStyle = _mediumBorderLeftStyle.Clone();
                    _thicknessStyle.Format = C1.C1Excel.XLStyle.FormatDotNetToXL(EnglishUnitsSelected ? "F2" : "F0");
                }
                return _thicknessStyle;
            }
        }

        /// <summary>
        /// Same lazy pattern from the right-edge style: thousands separators with no decimals for
        /// English units, two decimals otherwise; used for both modulus and flexural strength
        /// cells.
        /// </summary>
        private C1.C1Excel.XLStyle modulusStyle
        {
            get
            {
                if(_modulusStyle == null)
                {
                    _modulusStyle = _mediumBorderRightStyle.Clone();
                    _modulusStyle.Format = C1.C1Excel.XLStyle.FormatDotNetToXL(EnglishUnitsSelected ? "N0" : "N2");
                }
                return _modulusStyle;
            }
        }

        /// <summary>
        /// Percent format with two decimals, so a stored 0.0345 is shown as 3.45%.
        /// </summary>
        private C1.C1Excel.XLStyle percentErrorStyle
        {
            get
            {
                if(_percentErrorStyle == null)
                {
                    _percentErrorStyle = _mediumBorderRightStyle.Clone();
                    _percentErrorStyle.Format = C1.C1Excel.XLStyle.FormatDotNetToXL("P2");
                }
                return _percentErrorStyle;
            }
        }

        /// <summary>
        /// Writes one settings row: section, a method label and whether the layer stack contains a
        /// BEDROCK layer.
        /// </summary>
        private void generateSectionBackcalculationRow(string locationName, ILayerSet ls, ref int currentRow)
        {
            var theRow = new List<object>();
            theRow.Add(locationName);
            // Any option other than BELBEVIO5Method is shown as YULEA.
            theRow.Add(ls.UID_LECalculationOption == UniqueIDs.BELBEVIO5Method ? "WESDEF" : "YULEA");
            // "Yes" when any layer in OrderedLayers is BEDROCK.
            theRow.Add(ls.OrderedLayers.Where(l => l.LayerTypeID == TypeIDs.BEDROCK).FirstOrDefault() != null ? "Yes" : "No");

            // Edge styles: right edge on the section, left edge on the method, right edge on the
            // bedrock flag.
            CurrentSheet[currentRow, 0].Style = _mediumBorderRightStyle;
            CurrentSheet[currentRow, 1].Style = _mediumBorderLeftStyle;
            CurrentSheet[currentRow, 2].Style = _mediumBorderRightStyle;
            AddValues(currentRow++, 0, (List<object>)theRow);
        }

        /// <summary>
        /// Merges rows startRow to endRow over numCols columns from currCol, writes the text, and
        /// advances currCol past the range; currCol 4 with numCols 9 merges columns 4 to 12 and
        /// leaves currCol at 13.
        /// </summary>
        private void addMergedHeader(int startRow, int endRow, string value, XLStyle style, ref int currCol, int numCols = 1)
        {
            XLCellRange cellsToMerge = new XLCellRange(startRow, endRow, currCol, currCol + (numCols - 1));
            CurrentSheet.MergedCells.Add(cellsToMerge);
            cellsToMerge.Value = value;
            // The style is cloned so the alignment and wrap changes below do not alter the shared
            // style passed in.
            cellsToMerge.Style = style.Clone();

            cellsToMerge.Style.AlignVert = XLAlignVertEnum.Center;
            cellsToMerge.Style.AlignHorz = XLAlignHorzEnum.Center;
            cellsToMerge.Style.WordWrap = true;

            currCol = currCol + numCols;
        }

        /// <summary>
        /// Builds the representative-basin header. Navy uses three header rows: identifying, load
        /// and ISM headings span all three, the deflection group heading sits on the first, and
        /// offset and error headings merge over the lower two. Otherwise two rows are used with
        /// plain "Dn" headings on the second. The column counts passed in must match what
        /// generateRepBasinsSectionRow writes.
        /// </summary>
        private void generateRepBasinsReportHeader(IAmDaldaraDataContext dataContext, IAmDaldaraProject proj, bool isNavy, int nonDeflStartColumns, int deflColumns, int nonDeflEndColumns, double[] uOffsets, ref int currentRow )
        {
            // The title spans every report column.
            GenerateEvaluationReportHeader(dataContext, _repBasinSubReport, "Inspection Date: " + proj.DefaultDate.ToShortDateString(),
               nonDeflStartColumns + deflColumns + nonDeflEndColumns, ref currentRow);

            // This routine builds the report header - its a little complicated due to how we have to merge cells to getthe headings right

            int headerLevels = isNavy ? 2 : 1;

            string ismUnits = dataContext.EnglishUnitsSelected ? "kips/in." : "kN/μm";

            int currCol = 0;

            // start by putting the generic stuff that's common across Army and Navy reports
            // the merge start & end row for the cells with only 1 row will be currentRow + headerLevels 
            if (isNavy)
            {
                // Navy leading columns are branch, section and pavement type, so load lands at
                // column 3.
                addMergedHeader(currentRow, currentRow + headerLevels, "Branch\r\nID", _mediumBorderBottomLeftHeaderStyle, ref currCol, 1);
                addMergedHeader(currentRow, currentRow + headerLevels, "Section\r\nID", _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
                addMergedHeader(currentRow, currentRow + headerLevels, "Pave.\r\nType", _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
            }
            else
            {
                // Non-Navy leading columns are section and ISM, so load lands at column 2.
                addMergedHeader(currentRow, currentRow + headerLevels, "Section", _mediumBorderBottomLeftHeaderStyle, ref currCol, 1);
                addMergedHeader(currentRow, currentRow + headerLevels, "ISM,\r\n" + ismUnits, _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
            }

            string loadUnits = dataContext.EnglishUnitsSelected ? "lbs." : "kg";
            string thisHeaderText = isNavy ? "Load\r\n(" + loadUnits + ")" : "Load,\r\n" + loadUnits;
            addMergedHeader(currentRow, currentRow + headerLevels, thisHeaderText , _mediumBorderBottomRightHeaderStyle, ref currCol, 1);

            string deflUnits = dataContext.EnglishUnitsSelected ? "mils" : "μm";
            thisHeaderText = isNavy ? "Calculated Deflections (" + deflUnits + ")" : "Deflection, " + deflUnits;
            // The group heading spans deflColumns columns on the top row only; for Navy that count
            // includes the two error columns, which therefore sit under the same group heading.
            addMergedHeader(currentRow, currentRow, thisHeaderText, _mediumBorderBottomRightHeaderStyle, ref currCol, deflColumns);

            if (isNavy)
            {
                // Navy places ISM last, after the error columns.
                addMergedHeader(currentRow, currentRow + headerLevels, "ISM\r\n(" + ismUnits + ")", _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
            }

            // Moves to the second header row and resets the column counter to the first deflection
            // column.
            currentRow++;
            currCol = nonDeflStartColumns;
            string offsetUnits = dataContext.EnglishUnitsSelected ? "\"" : "mm";
            // Up to uOffsets.Length the headings are deflections, i = Length + 1 is the basin
            // error and any higher i the modulus error. Navy with 7 offsets has deflColumns 9: D1
            // to D7, Basin Error, Modulus Error.
            for (int i = 1; i <= deflColumns; i++)
            {
                if (i <= uOffsets.Length)
                {
                    if(isNavy) //offsets are Navy only
                    {
                        // Navy headings include the offset and units, such as D2 above 12 with an
                        // inch mark when uOffsets[1] is 12 in English units.
                        addMergedHeader(currentRow, currentRow + 1, string.Format("D{0}\r\n{1}{2}", i, uOffsets[i-1], offsetUnits), _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
                    }
                    else // Army just gets "Dn"
                    {
                        addMergedHeader(currentRow, currentRow, string.Format("D{0}", i), _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
                    }
                }
                else if (i == uOffsets.Length + 1)
                {
                    addMergedHeader(currentRow, currentRow + 1, "Basin\r\nError (%)", _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
                }
                else
                {
                    addMergedHeader(currentRow, currentRow + 1, "Modulus\r\nError (%)", _mediumBorderBottomRightHeaderStyle, ref currCol, 1);
                }

            }
            // Leaves currentRow on the first data row: two rows below the start for non-Navy,
            // three for Navy.
            currentRow += headerLevels;
        }

        /// <summary>
        /// Builds the representative-basin sheet: column counts are worked out first, using the
        /// offsets of the first layer set to size the deflection group, then the header, then one
        /// data row per layer set in repBasinOrderingString order, with group rows inserted between
        /// non-Navy branches.
        /// </summary>
        private void generateRepBasinsReport(ProgressForAsync progressIndicator, IList<IAmALEEP_LayerSet> LEEPList, IAmDaldaraDataContext dataContext, IAmDaldaraProject proj)
        {
            base.SheetAdd(_repBasinSubReport, "");

            int currentRow = 0;
            // Navy and Army are tested separately: a code that is neither gets the non-Navy layout
            // and group rows but not the Army use-name grouping key.
            bool isNavy = proj.UID_ServiceCode == "2 - Navy";
            bool isArmy = proj.UID_ServiceCode == "1 - Army";

            //dynamic column counting
            int nonDeflStartColumns = 3; // default is 3 for Army (section ID, ISM, load), 4 for Navy (branch ID, section ID, pavement type, load)
            int deflColumns = 7; // 7 deflections for both Army and Navy
            int nonDeflEndColumns = 0; // default is 0 for Army, 1 for Navy (ISM)

            // Default seven offsets, 12-inch steps for English units and 305 mm steps otherwise;
            // RepBasinReportData may replace them through its ref argument.
            double[] uOffsets = dataContext.EnglishUnitsSelected ? new double[] { 0, 12, 24, 36, 48, 60, 72 } : new double[] { 0, 305, 610, 915, 1220, 1525, 1830 };

            // use the first one to determine the default backCalc deflection spacing offsets
            IAmALEEP_LayerSet backCalcToOffset = LEEPList.First();

            if (backCalcToOffset != null)
            {
                double deflppf = 0;
                double prevRMSE = 0;
                double deflSum = 0;
                double deflSurfErrSum = 0;
                double[] compOffsetVals = null;

                // Only the offsets are used here; the other ref outputs are discarded. On success
                // deflColumns follows the returned offset count, otherwise it stays 7.
                if (backCalcToOffset.RepBasinReportData(ref deflppf, ref prevRMSE, ref compOffsetVals, ref uOffsets, ref deflSum, ref deflSurfErrSum))
                {
                    deflColumns = uOffsets.Length;
                }
            }

            // Navy adds a leading column and the ISM column at the end, and two error columns
            // inside the deflection group; with 7 offsets Navy has 4 + 9 + 1 = 14 columns and
            // non-Navy 3 + 7 + 0 = 10.
            if (isNavy)
            {
                nonDeflStartColumns = 4;
                deflColumns += 2; // basin and modulus error columns for Navy
                nonDeflEndColumns = 1;
            }

            generateRepBasinsReportHeader(dataContext, proj, isNavy, nonDeflStartColumns, deflColumns, nonDeflEndColumns, uOffsets, ref currentRow);

            // now for the data
            if (LEEPList.Count > 0)
            {
                StartReportProgressBar(progressIndicator, LEEPList.Count);
                Dictionary<string, string> fdrUIDToBranchName = null;
                XLStyle lightGrayStyle  = null;

                // Army fields are sorted by runway, taxiway, apron, etc., this means that we need to
                // keep track of what element of the sort we are on (see repBasinOrderingString in ReportsNDT)
                // and group the fields by element (basically by branch)
                

                fdrUIDToBranchName = FDRUIDToBranchNameMapping(dataContext, proj);
                // Only non-Navy layouts insert group rows, so only they need the group style, a
                // clone of the thin-border style centred across the merged row.
                if (!isNavy)
                {
                    lightGrayStyle = _internalCellStyle.Clone();
                    lightGrayStyle.AlignHorz = XLAlignHorzEnum.Center;
                }

                // trick from CP100 Branch Report - putting fdr string here to track which branch elements 
                //  we have written, if ordering string changes then we write a branch header row.
                string lastElementName = "";

                // Total width, used to merge group rows and to pad rows that have no data.
                int totalColumns = nonDeflStartColumns + deflColumns + nonDeflEndColumns;

                // Column indexes follow the header layout. With 7 offsets, Navy has load at 3,
                // deflections 4 to 10, errors 11 and 12, and ISM 13; non-Navy has ISM at 1, load
                // at 2 and deflections 3 to 9.
                int loadColIdx = isNavy ? 3 : 2;
                XLStyle loadStyle = _mediumBorderRightStyle.Clone();
                loadStyle.Format = XLStyle.FormatDotNetToXL("N0");

                // ISM is the last column for Navy and column 1 otherwise.
                int ismColIdx = isNavy ? totalColumns - 1 : 1;
                XLStyle ismStyle = _mediumBorderRightStyle.Clone();
                ismStyle.Format = XLStyle.FormatDotNetToXL(dataContext.EnglishUnitsSelected ? "N0" : "F4");

                // Deflection cells start right after the load column in both layouts.
                int firstDeflColIdx = loadColIdx + 1;
                // The data rows write one deflection cell for each offset heading, so the columns
                // after the deflections stay under their headings.
                int lastDeflColIdx = firstDeflColIdx + uOffsets.Length - 1;
                XLStyle deflStyle = _mediumBorderRightStyle.Clone();
                deflStyle.Format = XLStyle.FormatDotNetToXL(dataContext.EnglishUnitsSelected ? "F2" : "F4");

                // Non-Navy has no error columns; -1 for both bounds leaves the range empty for
                // every styled column.
                int firstPctErrColIdx = isNavy ? lastDeflColIdx + 1 : -1;
                int lastPctErrColIdx = isNavy ? firstPctErrColIdx + 1 : -1;
                XLStyle pctErrStyle = _mediumBorderRightStyle.Clone();
                pctErrStyle.Format = XLStyle.FormatDotNetToXL("P1");

                // Sorting by repBasinOrderingString keeps Army rows grouped by use-name code and
                // branch before section.
                foreach (var ls in LEEPList.OrderBy(a => repBasinOrderingString(a.FDR, fdrUIDToBranchName, isArmy)))
                {
                    var branchAndSectionIDs = parseLocationName(ls.FDR.LocationName);
                    // Non-Navy rows show the mapped branch name when one exists; otherwise, and
                    // for Navy in every case, the parsed branch ID.
                    string branchIDOrName = (!isNavy && fdrUIDToBranchName.ContainsKey(ls.FDR.UniqueID)) ? fdrUIDToBranchName[ls.FDR.UniqueID] : branchAndSectionIDs.Item1;
                    // Progress is labelled with the parsed branch and section, not the mapped
                    // name.
                    IncrementReportProgress(progressIndicator, branchAndSectionIDs.Item1 + "::" + branchAndSectionIDs.Item2);

                    // grouping for Army reports by runway, taxiway, etc.
                    if (!isNavy)
                    {
                        // A group row is written whenever the branch name differs from the
                        // previous row's, so the first row gets one unless its name is empty.
                        if (branchIDOrName != lastElementName)
                        {
                            // The group row merges across every report column.
                            XLCellRange cellsToMerge = new XLCellRange(currentRow, currentRow, 0, nonDeflStartColumns + deflColumns + nonDeflEndColumns - 1);
                            CurrentSheet.MergedCells.Add(cellsToMerge);
                            cellsToMerge.Value = branchIDOrName;
                            cellsToMerge.Style = lightGrayStyle;
                            currentRow++;
                        }
                        lastElementName = branchIDOrName;
                    }

                    // Column positions and styles are computed once before the loop and passed in,
                    // so each row is styled the same way.
                    this.generateRepBasinsSectionRow(branchIDOrName, branchAndSectionIDs.Item2, ls, isNavy, totalColumns,
                        loadColIdx, loadStyle, ismColIdx, ismStyle, firstDeflColIdx, lastDeflColIdx, deflStyle, firstPctErrColIdx, lastPctErrColIdx, pctErrStyle,
                        ref currentRow);
                }
            }
            base.AutoSizeColumns(true);
        }

        /// <summary>
        /// Writes one data row. With data, Navy puts prevRMSE under Load after branch, section and
        /// pavement type, then the deflections, then deflSum and deflSurfErrSum under the two error
        /// headings and deflppf under ISM; non-Navy puts deflppf under ISM and prevRMSE under Load.
        /// Without data the row is padded with blanks to totalColumns.
        /// </summary>
        private void generateRepBasinsSectionRow(string branchIDOrName, string sectionID, IAmALEEP_LayerSet layerModel, bool isNavy, int totalColumns,
            int loadColIdx, XLStyle loadStyle, int ismColIdx, XLStyle ismStyle, int firstDeflColIdx, int lastDeflColIdx, XLStyle deflStyle,
            int firstPctErrColIdx, int lastPctErrColIdx, XLStyle pctErrStyle, ref int currentRow)
        {
            var theRow = new List<object>();

            if(isNavy)
            {
                theRow.Add(branchIDOrName); // branch ID
                theRow.Add(sectionID); // section name
                theRow.Add(layerModel.FDR.SurfaceTypeName); // Pavement Type
            }
            else
            {
                theRow.Add(sectionID);// section ID
            }

            double deflppf = 0;
            double prevRMSE = 0;
            double deflSum = 0;
            double deflSurfErrSum = 0;
            double[] uCompOffsetVals = null;
            double[] uOffsets = null;

            // Each row reads its own values from its layer set; the offsets it returns are not
            // used, since the column count was fixed by the header.
            bool retVal = layerModel.RepBasinReportData(ref deflppf, ref prevRMSE, ref uCompOffsetVals, ref uOffsets, ref deflSum, ref deflSurfErrSum);
            if (retVal)
            {
                if (isNavy) // navy shows the load column here
                {
                    theRow.Add(prevRMSE);
                }
                else // Army shows the ISM and load columns here
                {
                    theRow.Add(deflppf);
                    theRow.Add(prevRMSE);
                }


                // test deflection points
                for (int i = 0; i <= lastDeflColIdx - firstDeflColIdx; i++)
                {
                    // One cell per deflection column; a null or short value array gives blanks so
                    // later columns stay aligned, e.g. 5 values against 7 columns give 5 numbers
                    // and 2 blanks.
                    if (uCompOffsetVals != null && i < uCompOffsetVals.Length)
                    {
                        theRow.Add(uCompOffsetVals[i]);
                    }
                    else
                    {
                        theRow.Add("");
                    }
                }

                if (isNavy) // navy shows basin & modulus errors, then ISM
                {
                    theRow.Add(deflSum);
                    theRow.Add(deflSurfErrSum);
                    theRow.Add(deflppf);
                }
            }
            else // for missing data
            {
                // Pads from the cells already written (1 non-Navy, 3 Navy) up to totalColumns.
                for(int col = theRow.Count; col < totalColumns; col++)
                {
                    theRow.Add("");
                }
            }

            // Column 0 gets the left edge; every other column gets the right-edge style or one of
            // the formatted clones by position.
            CurrentSheet[currentRow, 0].Style = _mediumBorderLeftStyle;
            for(int col = 1; col < totalColumns; col ++)
            {
                // The load index is checked first, then ISM, then the deflection range, then the
                // error range; the first match wins.
                XLStyle style = _mediumBorderRightStyle;
                if (col == loadColIdx) // load has no decimals
                    { style = loadStyle; }
                else if (col == ismColIdx) // ISM
                    { style = ismStyle; }
                else if (col >= firstDeflColIdx && col <= lastDeflColIdx)
                    { style = deflStyle; }
                else if(col >= firstPctErrColIdx && col <= lastPctErrColIdx)
                    { style = pctErrStyle; }
                
                CurrentSheet[currentRow, col].Style = style;
            }



            // Values are written after the styles, starting at column 0.
            AddValues(currentRow++, 0, (List<object>)theRow);
        }

        #endregion

        #region Section List Report Helper Classes

        /// <summary>
        /// Extends the generic section-list report with backcalculation data: five extra per-layer
        /// columns, and per section a station table with a measured row and a computed row for each
        /// drop.
        /// </summary>
        private class BackcalculationSectionListHelper : SectionListReportHelper<IAmALEEP_LayerSet, IAmALEEP_Layer>
        {
            internal BackcalculationSectionListHelper(EvaluationReportBase owner, IAmDaldaraDataContext dataContext) : base(owner, dataContext) { }

            /// <summary>
            /// These five headings must match the five values added by
            /// OnAddAdditionalLayerColumnValues, in the same order.
            /// </summary>
            protected override void OnAddAdditionalLayerColumnHeaders(IAmALEEP_LayerSet layerModel, List<object> columnNameList)
            {
                base.OnAddAdditionalLayerColumnHeaders(layerModel, columnNameList);
                columnNameList.Add("Seed " + PressureUnits);
                columnNameList.Add("Min " + PressureUnits);
                columnNameList.Add("Max " + PressureUnits);
                columnNameList.Add("Poisson's Ratio");
                columnNameList.Add("Bond");
            }

            protected override void OnAddAdditionalLayerColumnValues(IAmALEEP_LayerSet layerModel, IAmALEEP_Layer theLayer, List<object> layerValues)
            {
                base.OnAddAdditionalLayerColumnValues(layerModel, theLayer, layerValues);
                IAmALEEP_Layer l = (IAmALEEP_Layer)theLayer;
                // Moduli are rounded to whole units and Poisson's ratio to two decimals.
                layerValues.Add(Math.Round(l.uSeedModulus, 0));
                layerValues.Add(Math.Round(l.uMinModulus, 0));
                layerValues.Add(Math.Round(l.uMaxModulus, 0));
                layerValues.Add(Math.Round(l.PoissonsRatio, 2));
                // Bond label: blank for SUBG and geo/mat layers; a Bond of 1 or more is fully
                // bonded, exactly 0 is unbonded, and anything else, such as 0.5 or a negative
                // value, is partially bonded.
                if (l.LayerType.TypeID == TypeIDs.SUBG || pcToolsCore.StaticLibraryTypes.LayerTypes.IsGeoOrMat(l.LayerTypeID)){ layerValues.Add(""); }
                else if (l.Bond >= 1) { layerValues.Add("Fully Bonded"); }
                else if (l.Bond == 0) { layerValues.Add("Unbonded"); }
                else { layerValues.Add("Partially Bonded"); }
            }

            /// <summary>
            /// After the base section data, writes a "Station Information" block with one header
            /// row and two rows per NDT, then a note naming the representative basin.
            /// </summary>
            protected override void GenerateReportSpecificSectionData(IAmALEEP_LayerSet layerModel, ref int currentRow)
            {
                base.GenerateReportSpecificSectionData(layerModel, ref currentRow);

                // section 1 - "Backcalculation Results"
                Owner.AddSectionHeader(currentRow, 1, "Station Information");
                // The column headers go on the row after the section header.
                currentRow++;

                var backcalcSectionColumnNames = new List<object>() { "Station", "Drop", "Load " + ForceUnits };

                // One modulus column is made per layer, minus one when a BEDROCK layer
                // is present, because that layer has no backcalculated modulus shown.
                int numEmptyLayerColumns = layerModel.LayersCollection.Count<IAmALEEP_Layer>();
                // Only one column is removed even when several BEDROCK layers exist; four layers
                // including bedrock give E1 to E3.
                if (layerModel.LayersCollection.Any(l => l.LayerType.TypeID == TypeIDs.BEDROCK))
                    numEmptyLayerColumns--;
                for (int layerCols = 1; layerCols <= numEmptyLayerColumns; layerCols++)
                {
                    backcalcSectionColumnNames.Add(string.Format("E{0} {1}", layerCols, PressureUnits));
                }

                // After the moduli come the Deflection label column, Basin RMSE, and seven
                // deflection columns D1 to D7.
                backcalcSectionColumnNames.Add("Deflection");
                backcalcSectionColumnNames.Add("Basin RMSE");
                for (int defCol = 1; defCol <= 7; defCol++)
                {
                    backcalcSectionColumnNames.Add(string.Format("D{0} {1}", defCol, DeflectionUnits));
                }

                // Headers are written from column 1, and the value rows below also start at column
                // 1.
                Owner.AddColumnHeaders(ref currentRow, 1, backcalcSectionColumnNames, true);

                // percent format for the basin error cell on each computed row; the column is found from the first station
                XLStyle altRowStyle = new XLStyle(Owner.CurrentSheet.Book) { Format = XLStyle.FormatDotNetToXL("P1") };
                // Holds the list index of the basin error on the computed row. It stays correct
                // for the whole section because every row has the same number of E columns; three
                // E columns put it at index 7, sheet column 8.
                int alternatingRowColIdx = -1;

                // Reused for each NDT to hold the final-iteration layer for each layer number.
                var ndtDictionary = new Dictionary<int, IAmALEEP_BackCalculationLayer>();
                // -1 in both values means no representative basin has been seen yet.
                int lastRepBasinDropNumber = -1;
                double lastRepBasinStationDMI = -1;
                // The key StationDMI * 100 + DropNumber orders by station and then drop: station
                // 12.5 with drop 3 gives 1253, and drop 4 gives 1254.
                foreach (var NDT in layerModel.NDTs.OrderBy(a => a.StationDMI * 100 + (double)a.DropNumber))
                {
                    // Each NDT yields two parallel rows, measured and computed; every Add to one
                    // has a matching Add to the other so their columns line up.
                    List<object> deflppfRowValues = new List<object>(), avgErrorRowValues = new List<object>();
                    var theDrop = NDT.Drop;

                    // station, drop and load on the measured row only
                    deflppfRowValues.Add(NDT.StationDMI);
                    avgErrorRowValues.Add("");
                    deflppfRowValues.Add(NDT.DropNumber);
                    avgErrorRowValues.Add("");
                    // The load shows -1 when the NDT has no drop.
                    deflppfRowValues.Add(theDrop != null ? theDrop.uLoadValue : -1);
                    avgErrorRowValues.Add("");

                    // moduli from the final iteration
                    int finalIteration = NDT.TotalIterations;
                    // Cleared for each NDT so layers from the previous station are not reused.
                    ndtDictionary.Clear();
                    foreach (var bcLayer in NDT.Layers)
                    {
                        // The first entry found for a layer number at the final iteration is kept;
                        // later duplicates are ignored.
                        if (bcLayer.Iteration == finalIteration && !ndtDictionary.ContainsKey(bcLayer.LayerNumber))
                        {
                            ndtDictionary.Add(bcLayer.LayerNumber, bcLayer);
                        }
                    }
                    // Layer numbers 1 to numEmptyLayerColumns map onto the E columns; a missing
                    // layer number leaves its E cell blank.
                    for (int layerNum = 1; layerNum <= numEmptyLayerColumns; layerNum++)
                    {
                        if (ndtDictionary.ContainsKey(layerNum))
                        {
                            deflppfRowValues.Add(Math.Round(ndtDictionary[layerNum].uModulus, 0));
                            avgErrorRowValues.Add("");
                        }
                        else
                        {
                            deflppfRowValues.Add("");
                            avgErrorRowValues.Add("");
                        }
                    }

                    // The labels go in the Deflection column; the computed row puts BasinError
                    // under Basin RMSE while the measured row leaves that cell blank.
                    deflppfRowValues.Add("Measured");
                    avgErrorRowValues.Add("Computed");
                    deflppfRowValues.Add("");
                    avgErrorRowValues.Add(NDT.BasinError);
                    if (alternatingRowColIdx == -1)
                    {
                        alternatingRowColIdx = avgErrorRowValues.Count - 1;
                    }

                    // deflections from the final iteration, largest measured first
                    var finalDefls = new List<IAmALEEP_BackCalculationDefl>();
                    foreach (var defl in NDT.BackCalculationDefls)
                    {
                        if (defl.Iteration == finalIteration)
                        {
                            finalDefls.Add(defl);
                        }
                    }
                    // Sorting on the negated measured deflection gives descending order; only the
                    // first seven are shown, rounded to two decimals, and fewer than seven leave
                    // blank cells.
                    var orderedDefls = finalDefls.OrderBy(a => -a.MeasuredDeflection);
                    int numDefls = orderedDefls.Count();
                    for (int deflIdx = 0; deflIdx < 7; deflIdx++)
                    {
                        if (deflIdx < numDefls)
                        {
                            var defl = orderedDefls.ElementAt(deflIdx);
                            deflppfRowValues.Add(Math.Round(defl.uMeasuredDeflection, 2));
                            avgErrorRowValues.Add(Math.Round(defl.uComputedDeflection, 2));
                        }
                        else
                        {
                            deflppfRowValues.Add("");
                            avgErrorRowValues.Add("");
                        }
                    }

                    // The measured row is written and the row advanced; the computed row goes on
                    // the next row, and its basin-error cell gets the percent style, with +1
                    // turning the list index into a sheet column because values begin at column 1.
                    Owner.AddValues(currentRow++, 1, deflppfRowValues);
                    Owner.AddValues(currentRow, 1, avgErrorRowValues);
                    Owner.CurrentSheet[currentRow++, alternatingRowColIdx + 1].Style = altRowStyle;

                    // Later flagged NDTs overwrite earlier ones, so the last representative basin
                    // in sort order is the one reported.
                    if (NDT.RepBasin)
                    {
                        lastRepBasinDropNumber = NDT.DropNumber;
                        lastRepBasinStationDMI = NDT.StationDMI;
                    }
                }

                // The note is written after one blank row, and only when a representative basin
                // was seen with a non-negative station and drop.
                if (lastRepBasinDropNumber >= 0 && lastRepBasinStationDMI >= 0)
                {
                    currentRow++;
                    Owner.AddValues(currentRow++, 1, new List<object>() { string.Format("Representative basin is Station {0}, Drop {1}", lastRepBasinStationDMI, lastRepBasinDropNumber) });
                }           
            }
        }

        #endregion
    }
}
