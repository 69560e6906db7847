/*
 * Builds Excel report sheets that describe pavement designs, one sheet for each design and layer
 * model pair, either for a single pair or for every reportable pair in a project. Each sheet is
 * made by reportOneDesignCommon. It stores the project, design, layer model and data context in
 * fields, picks a unique sheet name, then calls the section writers in a fixed order: header,
 * layer table, calculation messages, traffic and drainage. The section writers share a row counter
 * passed by ref; each writes from that row and moves it past its own rows, so the next section
 * starts below. The single-design path opens a save dialog at the end, while the project path
 * leaves saving to SaveProjectDesignsReport once all sheets are added.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using pcToolsCore;
using pc07.ORMappingLight;
using C1.C1Excel;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;

namespace obvoVan
{
    public class Reports_Design : pcExcelReportBase
    {
        /// <summary>
        /// These fields hold the project, design, layer model and data context for the sheet being
        /// built. reportOneDesignCommon sets all four before any section writer runs, and the
        /// section writers read them through the private properties below rather than through
        /// parameters.
        /// </summary>
        private pc07.IHaveDesigns mProject;
        private IDesign mDesign;
        private IDesignLayerset mLayerset;
        private pc07.DS.IAmDaldaraDataContextWithoutProjects mDataContext;

        public Reports_Design(SMS04AddIn.UI.IOpenExcelReportData DataContext)
            : base(DataContext, 8, 2)
        {
        }

        /// <summary>
        /// Gathers every reportable layer model of every design in the project, then writes one
        /// sheet per pair into the same workbook. A single name set is shared across all calls so
        /// that sheet names stay unique within the workbook.
        /// </summary>
        public void ReportAllDesignsInProject(SMS04AddIn.UI.ProgressForAsync progress, pc07.IAmDaldaraProject selectedProject, pc07.DS.IAmDaldaraDataContext dataContext)
        {
            var sheetNamesUsed = new HashSet<string>();
            int cnt = 0;
            var projectDesigns = new List<Tuple<IDesign, IDesignLayerset>>();

            foreach (var d in selectedProject.Design.Designs)
                foreach (var l in d.Layersets)
                    if (l.IsReportable)
                    {
                        projectDesigns.Add(new Tuple<IDesign, IDesignLayerset>(d, l));
                        cnt++;
                    }

            double progressValue = 0;
            // Each pair advances progress by an equal share of 100. If the project has no
            // reportable layer model, cnt is 0 and progressInc becomes infinity, but the loop
            // below then has no items, so the value is never used.
            double progressInc = 100.0 / cnt;
            // Pairs are processed in order of the "design-layerset" text. That order sets the
            // sheet order and also decides which of two clashing names keeps the plain form and
            // which gets a numeric suffix.
            foreach (var dl in projectDesigns.OrderBy(a => a.Item1.Name + "-" + a.Item2.Name))
            {
                reportOneDesignCommon(selectedProject, dl.Item1, dl.Item2, dataContext, true, sheetNamesUsed);
                // Progress is reported after a sheet is written, but with the value from before
                // this pair's share is added. With 4 pairs the step is 25, so the reports are 0,
                // 25, 50 and 75.
                progress.Report(new Tuple<string, int>(dl.Item1.Name + "-" + dl.Item2.Name, Convert.ToInt32(Math.Round(progressValue, 0))));
                progressValue = progressValue + progressInc;
            }
        }

        /// <summary>
        /// Call this after ReportAllDesignsInProject. The project path passes isForProject as true,
        /// so reportOneDesignCommon skips its own save dialog and leaves saving to this method.
        /// </summary>
        public void SaveProjectDesignsReport()
        {
            SaveFileDialog("ProjectDesignsReport");
        }

        /// <summary>
        /// Writes one complete sheet for one design and layer model. The fields must be set first,
        /// because every section writer reads Design, Layerset, Project or DataContext.
        /// isForProject turns on duplicate-name handling against sheetNamesUsed and turns off the
        /// save dialog at the end.
        /// </summary>
        private void reportOneDesignCommon(pc07.IAmDaldaraProject selectedProject, IDesign selectedDesign, IDesignLayerset selectedLayerset, pc07.DS.IAmDaldaraDataContext DataContext, bool isForProject, HashSet<string> sheetNamesUsed)
        {
            mProject = selectedProject;
            mDataContext = DataContext;
            mDesign = selectedDesign;
            mLayerset = selectedLayerset;

            string sheetName;
            // The sheet is named after the design alone when both names match, otherwise "design -
            // layerset". For example, "Runway" with "Runway" gives "Runway", while "Runway" with
            // "Keel" gives "Runway - Keel".
            sheetName = Design.Name == Layerset.Name ? Design.Name : string.Concat(Design.Name, " - ", Layerset.Name);
            // Names are cut to 31 characters, the longest sheet name Excel accepts.
            if (sheetName.Length > 31)
                sheetName = sheetName.Substring(0, 31);

            // Only project reports check for clashes. The single-design path passes a fresh empty
            // set, so its name is never suffixed.
            if (isForProject && sheetNamesUsed.Contains(sheetName))
            {
                // The base is cut to 27 characters so that "-" and a three-digit number still fit
                // in 31. A clashing "Apron" is tried as "Apron-000", then "Apron-001", and so on.
                if (sheetName.Length > 27)
                    sheetName = sheetName.Substring(0, 27);
                int nameAppendNum = 0;
                string possibleName = sheetName + "-" + nameAppendNum.ToString("D3");

                while (sheetNamesUsed.Contains(possibleName))
                {
                    nameAppendNum = nameAppendNum + 1;
                    possibleName = sheetName + "-" + nameAppendNum.ToString("D3");
                    // At 1000 the "D3" format yields four digits. With a 27-character base the
                    // name then reaches 32 characters, so the search restarts from "Design-000".
                    if (possibleName.Length > 31)
                    {
                        sheetName = "Design";
                        nameAppendNum = 0;
                        possibleName = sheetName + "-" + nameAppendNum.ToString("D3");
                    }
                }
                sheetName = possibleName;
            }
            // The chosen name is recorded so that later pairs in the same project avoid it.
            sheetNamesUsed.Add(sheetName);
            SheetAdd(sheetName);

            // The row counter starts at the top of the new sheet and is threaded through each
            // section by ref. Reordering these calls reorders the sections on the sheet.
            int startingRow = 0;
            designHeader(DataContext, ref startingRow);
            designLayerset(ref startingRow);
            AddCalculationMessages(ref startingRow, 0, "Calc. Messages", selectedLayerset);
            addTraffic(ref startingRow);

            addDrainageInfo(ref startingRow);

            // Column widths and header row heights are sized only after all sections are written,
            // so they fit the final content.
            AutoSizeColumns(true);
            base.AutoSizeTableHeaderRows();
            if (!isForProject)
                SaveFileDialog("DesignReport");
        }

        /// <summary>
        /// Builds one sheet with its own empty name set, then opens the "DesignReport" save dialog,
        /// because isForProject is false here.
        /// </summary>
        public void ReportOneDesign(pc07.IAmDaldaraProject selectedProject, IDesign selectedDesign, IDesignLayerset selectedLayerset, pc07.DS.IAmDaldaraDataContext DataContext, HashSet<string> sheetNamesUsed = null)
        {
            reportOneDesignCommon(selectedProject, selectedDesign, selectedLayerset, DataContext, false, new HashSet<string>());
        }

        /// <summary>
        /// These read-only accessors return the fields set in reportOneDesignCommon. They hold
        /// stale values until that method has run for the current sheet.
        /// </summary>
        private pc07.DS.IAmDaldaraDataContextWithoutProjects DataContext
        {
            get
            {
                return mDataContext;
            }
        }

        private pc07.IHaveDesigns Project
        {
            get
            {
                return mProject;
            }
        }
        
        private IDesign Design
        {
            get
            {
                return mDesign;
            }
        }
        
        private IDesignLayerset Layerset
        {
            get
            {
                return mLayerset;
            }
        }

        /// <summary>
        /// Gives a style a thin black border on all four sides. The three drainage table styles use
        /// it so every cell in that table is boxed.
        /// </summary>
        private void SetStyleBoxed(XLStyle s)
        {
            s.BorderLeft = XLLineStyleEnum.Thin;
            s.BorderColorLeft = Color.Black;
            s.BorderTop =XLLineStyleEnum.Thin;
            s.BorderColorTop = Color.Black;
            s.BorderRight = XLLineStyleEnum.Thin;
            s.BorderColorRight = Color.Black;
            s.BorderBottom = XLLineStyleEnum.Thin;
            s.BorderColorBottom = Color.Black;
        }

        /// <summary>
        /// Writes the drainage section as rows of name, value and units in columns 1 to 3, grouped
        /// under input, drainage path and output subheaders. Nothing is written, and startingRow is
        /// left unchanged, unless the project and the design both account for drainage and the
        /// calculated layer thickness is above zero.
        /// </summary>
        private void addDrainageInfo(ref int startingRow)
        {
            XLStyle headerMainStyle;
            XLStyle valueMainStyle;
            XLStyle unitsMainStyle;
            Font tableTitle;
            tableTitle = new Font("Arial", 10);
            // The shared font is disposed in the finally block, so it is released even when the
            // section is skipped or a write throws.
            try
            {
                // Name and value cells get a grey fill, while the units style has no fill. All
                // three styles are right aligned except the name style, which is left aligned.
                headerMainStyle = new XLStyle(XLBook);
                headerMainStyle.Font = tableTitle;
                headerMainStyle.BackColor = SystemColors.GrayText;
                headerMainStyle.AlignHorz = XLAlignHorzEnum.Left;
                SetStyleBoxed(headerMainStyle);

                valueMainStyle = new XLStyle(XLBook);
                valueMainStyle.Font = tableTitle;
                valueMainStyle.BackColor = SystemColors.GrayText;
                valueMainStyle.AlignHorz = XLAlignHorzEnum.Right;
                SetStyleBoxed(valueMainStyle);

                unitsMainStyle = new XLStyle(XLBook);
                unitsMainStyle.Font = tableTitle;
                unitsMainStyle.AlignHorz = XLAlignHorzEnum.Right;
                SetStyleBoxed(unitsMainStyle);

                if (Project.AccountForDrainage && Design.AccountForDrainage && Design.DrainageCalculatedLayerThickness > 0)
                {
                    // Moving the counter forward by two leaves blank rows between the traffic
                    // section and this one.
                    startingRow = startingRow + 2;
                    AddSectionHeader(startingRow, 0, "Drainage Information");
                    startingRow = startingRow + 1;

                    string displayPermeabilityUnits;
                    string displayLengthOfDrainageUnits;
                    string displayDrainageThicknessUnits;
                    string displayDrainageRoundedThicknessUnits;

                    // Only the unit labels change with the unit system; the values come from the
                    // design's u-prefixed properties.
                    if (EnglishUnitsSelected == true)
                    {
                        displayPermeabilityUnits = "(in/h)";
                        displayLengthOfDrainageUnits = "(ft/day)";
                        displayDrainageThicknessUnits = "(ft)";
                        displayDrainageRoundedThicknessUnits = "(in)";
                    }
                    else
                    {
                        displayPermeabilityUnits = "(mm/h)";
                        displayLengthOfDrainageUnits = "(m/day)";
                        displayDrainageThicknessUnits = "(m)";
                        displayDrainageRoundedThicknessUnits = "(mm)";
                    }

                    // This list is used only for the "Enable drainage path calculations" row,
                    // which is written directly instead of through AddDrainageParameterRow.
                    var inputInfoValues = new List<object>();

                    // The post-increment writes the subheader on the current row and moves the
                    // counter to the row below it.
                    AddSectionHeader(startingRow++, 1, "Input Parameters");
                    AddDrainageParameterRow(ref startingRow, 1, "Design Storm Index:", Design.uDesignStormIndex, displayPermeabilityUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Length of Drainage Path:", Design.uLengthOfDrainagePath, displayDrainageThicknessUnits, headerMainStyle , unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Permeability of Drainage Material:", Design.uPermeabilityOfDrainageMaterial, displayLengthOfDrainageUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Effective Porosity:", Design.EffectivePorosity, "", headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Slope of Drainage Path:", Design.PercentSlopeOfDrainagePath, "%", headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Infiltration Coefficient:", Design.InfiltrationCoefficient, "", headerMainStyle, unitsMainStyle, valueMainStyle, true);


                    
                    AddSectionHeader(startingRow++, 1, "Drainage Path Calculations");


                    // Path calculations show as enabled only when all three inputs are positive. A
                    // transverse length of 10 with a 2% transverse slope but a 0% longitudinal
                    // slope gives "No", and the three slope rows are left out.
                    if ((Design.LengthofTransverseSlope > 0) &&
                        (Design.PercentTransverseSlope > 0) &&
                        (Design.PercentLongitudinalSlope > 0))
                    {
                        
                        inputInfoValues.Add("Enable drainage path calculations:");
                        inputInfoValues.Add("Yes");
                        inputInfoValues.Add("");
                        AddValues(startingRow, 1, inputInfoValues);
                        // The row and the spacer row below it are both styled, copying what
                        // AddDrainageParameterRow does for a row that is not last.
                        CurrentSheet[startingRow, 1].Style = headerMainStyle;
                        CurrentSheet[startingRow, 2].Style = unitsMainStyle;
                        CurrentSheet[startingRow, 3].Style = valueMainStyle;
                        CurrentSheet[startingRow + 1, 1].Style = headerMainStyle;
                        CurrentSheet[startingRow + 1, 2].Style = unitsMainStyle;
                        CurrentSheet[startingRow + 1, 3].Style = valueMainStyle;
                        startingRow = startingRow + 2;

                        AddDrainageParameterRow(ref startingRow, 1, "Length of transverse slope of drainage layer:", Design.uLengthofTransverseSlope, displayDrainageThicknessUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                        AddDrainageParameterRow(ref startingRow, 1, "Transverse slope of drainage layer:", Design.PercentTransverseSlope, "%", headerMainStyle, unitsMainStyle, valueMainStyle);
                        AddDrainageParameterRow(ref startingRow, 1, "Longitudinal slope of drainage layer:", Design.PercentLongitudinalSlope, "%", headerMainStyle, unitsMainStyle, valueMainStyle, true);
                    }
                    else
                    {
                        inputInfoValues.Add("Enable drainage path calculations:");
                        inputInfoValues.Add("No");
                        inputInfoValues.Add("");
                        AddValues(startingRow, 1, inputInfoValues);
                        // Only the row itself is styled here. The two-row step leaves the next row
                        // as an unstyled gap before the output subheader.
                        CurrentSheet[startingRow, 1].Style = headerMainStyle;
                        CurrentSheet[startingRow, 2].Style = unitsMainStyle;
                        CurrentSheet[startingRow, 3].Style = valueMainStyle;
                        startingRow = startingRow + 2;
                    }


                    AddSectionHeader(startingRow++, 1, "Output Parameters");
                    // The output thicknesses use the rounded thickness units ("(in)" or "(mm)").
                    // In metric mode AddDrainageParameterRow rounds them to whole millimetres.
                    AddDrainageParameterRow(ref startingRow, 1, "Required Thickness:", Design.uDrainageLayerThickness, displayDrainageRoundedThicknessUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Minimum Thickness:", Design.uDrainageMinimumThickness, displayDrainageRoundedThicknessUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Calculated Thickness:", Design.uDrainageCalculatedLayerThickness, displayDrainageRoundedThicknessUnits, headerMainStyle, unitsMainStyle, valueMainStyle);
                    AddDrainageParameterRow(ref startingRow, 1, "Time for 85% drainage:", Design.TimeFor85PercentDrainage, "days", headerMainStyle, unitsMainStyle, valueMainStyle, true);

                }
            }
            finally
            {
                // Checking for null keeps the finally block from throwing on a font that was never
                // created.
                if (tableTitle != null)
                {
                    tableTitle.Dispose();
                }
            }
        }


        /// <summary>
        /// Writes one parameter as name, value and units across three columns, then moves the
        /// counter down two rows. The second row is a spacer that carries the same styles unless
        /// isLastRowInSection is true.
        /// </summary>
        private void AddDrainageParameterRow(ref int startingRow, int startingColumn, string parameterName, double parameterValue, string parameterUnits, XLStyle leftStyle, XLStyle centerStyle, XLStyle rightStyle, bool isLastRowInSection = false)
        {
            // Values shown in millimetres or millimetres per hour are first rounded to whole
            // numbers, away from zero, so 12.5 becomes 13.
            if ((parameterUnits == "(mm)") || (parameterUnits == "(mm/h)"))
            {
                parameterValue = Math.Round(parameterValue, MidpointRounding.AwayFromZero);
            }

            // Every value is then rounded to two decimals with the default to-even rule, so 0.125
            // becomes 0.12. Units other than "(mm)" and "(mm/h)" keep up to two decimals.
            var drainageParameters = new List<Object>() { parameterName, Math.Round(parameterValue, 2), parameterUnits };
            AddValues(startingRow, startingColumn, drainageParameters);
            CurrentSheet[startingRow, startingColumn].Style = leftStyle;
            CurrentSheet[startingRow, startingColumn + 1].Style = centerStyle;
            CurrentSheet[startingRow, startingColumn + 2].Style = rightStyle;

            // Styling the spacer row keeps the boxed band running between parameters. The last row
            // of a subsection leaves the row below it without styles.
            if (isLastRowInSection == false)
            {
                CurrentSheet[startingRow + 1, startingColumn].Style = leftStyle;
                CurrentSheet[startingRow + 1, startingColumn + 1].Style = centerStyle;
                CurrentSheet[startingRow + 1, startingColumn + 2].Style = rightStyle;
            }

            // The counter moves two rows even for the last row, so the next subheader sits after a
            // blank row.
            startingRow = startingRow + 2;
        }

        /// <summary>
        /// Metric values show no decimals, so 32.4 becomes "32". English values show up to two, so
        /// 1.25 stays "1.25" and 1.0 becomes "1".
        /// </summary>
        public static string FormatDowelNumbersForDisplay(double value, bool isEnglishUnits)
        {
            if (!isEnglishUnits)
                return value.ToString("0");
            else
                return value.ToString("0.##");
        }

        /// <summary>
        /// Any solution other than the first two, including NoSelectedFrostSolution and the default case, is
        /// described as based on the non-frost thickness.
        /// </summary>
        public static string FormatChosenFrostSolutionForDisplay(IDesignLayerset.PossibleFrostSolutions chosenFrostSolution)
        {
            switch (chosenFrostSolution)
            {
                case IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength:
                    return "Joint/dowel information based on RSS PCC thickness";

                case IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration:
                    return "Joint/dowel information based on LSFP PCC thickness";

                case IDesignLayerset.PossibleFrostSolutions.NonFrost:
                    return "Joint/dowel information based on non-frost PCC thickness";

                case IDesignLayerset.PossibleFrostSolutions.NoSelectedFrostSolution:    
                    return "Joint/dowel information based on non-frost PCC thickness";

                default:
                    return "Joint/dowel information based on non-frost PCC thickness";
            }
        }

        /// <summary>
        /// Writes the label and value rows at the top of the sheet, one item per row in column 0.
        /// Optional rows are written only when their condition holds: traffic area, failure SCI,
        /// frost depth, Cb and Cr, and the joint and dowel block. The method ends with a two-row
        /// gap before the layer table.
        /// </summary>
        private void designHeader(pc07.DS.IAmDaldaraDataContext dataContext, ref int StartingRow)
        {
            string parameterValue = "";
            AddRightAlignedItem(StartingRow, 0, "PCASE Version:", dataContext.PCASEVersion);
            StartingRow = StartingRow + 1;

            AddRightAlignedItem(StartingRow, 0, "Design Name:", Design.Name);
            StartingRow = StartingRow + 1;

            AddRightAlignedItem(StartingRow, 0, "Layer Model Name:", Layerset.Name);
            StartingRow = StartingRow + 1;

            // The drainage station is shown as "region-station" only when the project accounts for
            // drainage and a non-empty station is set. In every other case the row reads "Not
            // selected".
            if (Project.AccountForDrainage && (Project.Drainage is object && !string.IsNullOrEmpty(Project.Drainage.Station)))
                AddRightAlignedItem(StartingRow, 0, "Drainage Station:", Project.Drainage.Region + "-" + Project.Drainage.Station);
            else
                AddRightAlignedItem(StartingRow, 0, "Drainage Station:", "Not selected");
            StartingRow = StartingRow + 1;

            // The frost station row pairs the project's frost location identifier with the
            // station. It is shown only when frost is present and a non-empty station is set.
            if (Project.EvidenceOfFrost && (Project.Frost is object && !string.IsNullOrEmpty(Project.Frost.Station)))
                AddRightAlignedItem(StartingRow, 0, "Frost Station:", Project.UID_AnalysisFrostCityCountyUniqueID + "-" + Project.Frost.Station);
            else
                AddRightAlignedItem(StartingRow, 0, "Frost Station:", "Not selected");
            StartingRow = StartingRow + 1;


            // The design's use category is converted to a key into the static pavement use table,
            // and that entry's name is shown.
            parameterValue = StaticLibraryTypes.pcStaticLibrary.Types.PavementUseCategories[FeatureDataRecordAttributes.UseCategory2UseCategoryUID(((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory)].Name;
            AddRightAlignedItem(StartingRow, 0, "Pavement Use:", parameterValue);
            StartingRow = StartingRow + 1;

            parameterValue = pcToolsCore.StaticLibraryTypes.EMPavementTypes.List(StaticLibraryTypes.PavementStructureType.ConvertID2String(Layerset.PavementTypeDesignOrEvaluation)).Name;
            AddRightAlignedItem(StartingRow, 0, "Design Type:", parameterValue);
            StartingRow = StartingRow + 1;

            // The traffic area row is left out when the layer model has no traffic area
            // identifier.
            if (Layerset.UID_TrafficArea != "")
            {
                parameterValue = StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes[Layerset.UID_TrafficArea].LongName;
                AddRightAlignedItem(StartingRow, 0, "Traffic Area:", parameterValue);
                StartingRow = StartingRow + 1;
            }
            
            parameterValue = StaticLibraryTypes.EMDesignPavementCalculationModelTypes.List(Layerset.UID_DSAnalysisTypeCode).Name;
            AddRightAlignedItem(StartingRow, 0, "Analysis Type:", parameterValue);
            StartingRow = StartingRow + 1;

            // Failure SCI is shown only for the LE analysis model and one of the four listed rigid
            // or overlay structure types, rounded to a whole number.
            if (Layerset.UID_DSAnalysisTypeCode == "LE_CalculationModel")
            {
                if (Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.Rigid || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC ||
                      Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC)
                {
                    AddRightAlignedItem(StartingRow++, 0, "Failure SCI:", Math.Round(Layerset.FailureSCI, 0));
                }
            }

            string displayUnits;
            if (EnglishUnitsSelected == true)
            {
                displayUnits = " (in)";
            }
            else
            {
                displayUnits = " (mm)";
            }

            double displayValue;

            // The frost depth row appears only when the stored depth is positive. English values
            // are rounded to two decimals and metric values to whole millimetres.
            if (Layerset.DepthOfFrostPenetration > 0)
            {
                double rigidOverlayFrostPenetration;
                //Metric unit rounding changes require some report values to be rounded on display output
                if (EnglishUnitsSelected == true)
                {
                    rigidOverlayFrostPenetration = Math.Round(Layerset.uDepthOfFrostPenetration, 2);
                }
                else
                {
                    rigidOverlayFrostPenetration = Math.Round(Layerset.uDepthOfFrostPenetration, MidpointRounding.AwayFromZero);
                }

                AddRightAlignedItem(StartingRow++, 0, "Depth of Frost " + displayUnits + ":", rigidOverlayFrostPenetration);
            }

            //Metric unit rounding changes require some report values to be rounded on display output
            if (EnglishUnitsSelected == true)
            {
                displayValue = Layerset.uWanderWidth;
            }
            else
            {
                displayValue = Math.Round(Layerset.uWanderWidth, MidpointRounding.AwayFromZero);
            }
            // displayUnits begins with a space, so the label reads "Wander Width (in):" or "Wander
            // Width (mm):".
            AddRightAlignedItem(StartingRow++, 0, "Wander Width" + displayUnits + ":", displayValue);


            // Cb and Cr are shown only for overlays placed over PCC, rounded to two decimals.
            if (Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC)
            {
                AddRightAlignedItem(StartingRow++, 0, "Cb:", Math.Round(Layerset.CalcFactRigidOverlayCb, 2));
                AddRightAlignedItem(StartingRow++, 0, "Cr:", Math.Round(Layerset.CalcFactRigidOverlayCr, 2));
            }

            // The joint and dowel rows cover rigid, PCC overlay and rigid shoulder structures.
            // Load transfer and steel come from the first of OrderedLayers, so the layer model
            // must have at least one layer or First throws.
            if (Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.Rigid || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC || Layerset.PavementStructureType == StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid)
            {
                pcToolsCore.IDesignLayer tempLayer = (IDesignLayer)Layerset.OrderedLayers.First();
                AddRightAlignedItem(StartingRow++, 0, "% Load Transfer:", Math.Round(tempLayer.LoadTransfer, 0));
                AddRightAlignedItem(StartingRow++, 0, "% Steel:", Math.Round(tempLayer.PercentSteel, 2));
                double tempjts = 0;
                double tempjte = 0;
                double tempdsp = 0;
                double tempddia = 0;
                double tempdml = 0;
                double tempdia = 0;
                string UOM = "";
                string UOM2 = "";
                double displayLengthUnitConversionValue = 1.0;
                double displayDiameterUnitConversionValue = 1.0;
                IDesignLayerset.PossibleFrostSolutions chosenReportFrostSolution;
                // This starting value is replaced by the frost solution that
                // GetPCCJointAndDowelRequirements returns through ref.
                chosenReportFrostSolution = IDesignLayerset.PossibleFrostSolutions.NoSelectedFrostSolution;

                if (EnglishUnitsSelected == true)
                {
                    UOM = " ft.";
                    UOM2 = " in.";

                    // In metric mode the factors stay at 1.0 and the labels are " m" and " mm". In
                    // English mode the same values are multiplied into feet and inches.
                    displayLengthUnitConversionValue = 3.28084;
                    displayDiameterUnitConversionValue = 0.0393701;
                }
                else
                {
                    UOM = " m";
                    UOM2 = " mm";
                }

                // The ref arguments are not in the order the locals are declared; dowel length is
                // passed third. Each local must keep its position in this call.
                Layerset.GetPCCJointAndDowelRequirements(ref tempjts, ref tempjte, ref tempdml, ref tempdsp, ref tempddia, ref tempdia, ref chosenReportFrostSolution);
                // The frost solution note is written in column 2 of the row that "Joint Spacing"
                // is about to use. Because StartingRow is not advanced here, both items share one
                // row.
                AddRightAlignedItem(StartingRow, 2, FormatChosenFrostSolutionForDisplay(chosenReportFrostSolution), null);

                // One spacing is shown when the start and end match, otherwise a range such as
                // "15-20 ft.". Under "#.##", 6.096 m times 3.28084 formats as "20", and a zero
                // value formats as an empty string.
                if (tempjts == tempjte)
                    AddRightAlignedItem(StartingRow++, 0, "Joint Spacing:", (tempjts * displayLengthUnitConversionValue).ToString("#.##") + UOM);
                else
                    AddRightAlignedItem(StartingRow++, 0, "Joint Spacing:", (tempjts * displayLengthUnitConversionValue).ToString("#.##") + "-" + (tempjte * displayLengthUnitConversionValue).ToString("#.##") + UOM);
                AddRightAlignedItem(StartingRow++, 0, "Dowel Spacing:", FormatDowelNumbersForDisplay(tempdsp * displayDiameterUnitConversionValue, EnglishUnitsSelected) + UOM2);
                AddRightAlignedItem(StartingRow++, 0, "Dowel Length:", FormatDowelNumbersForDisplay(tempdml * displayDiameterUnitConversionValue, EnglishUnitsSelected) + UOM2);
                // The dowel diameter is shown as a single value when both diameters match,
                // otherwise as a range built from both values.
                if (tempddia == tempdia)
                    AddRightAlignedItem(StartingRow++, 0, "Dowel Diameter:", FormatDowelNumbersForDisplay(tempddia * displayDiameterUnitConversionValue, EnglishUnitsSelected) + UOM2);
                else
                    AddRightAlignedItem(StartingRow++, 0, "Dowel Diameter:", FormatDowelNumbersForDisplay(tempddia * displayDiameterUnitConversionValue, EnglishUnitsSelected) + "-" + FormatDowelNumbersForDisplay(tempdia * displayDiameterUnitConversionValue, EnglishUnitsSelected) + UOM2);
            }

            // The two-row step leaves a blank row before the layer information section.
            StartingRow = StartingRow + 2;
        }

        /// <summary>
        /// Writes the layer table: one header row whose columns depend on the analysis model, frost
        /// depth and structure type, then one row per layer in OrderedLayers. The order of the Add
        /// calls for each row sets the column each value lands in, so it has to follow the header
        /// order built in the switch.
        /// </summary>
        private void designLayerset(ref int StartingRow)
        {
            // Seasons
            int SID = System.Linq.Enumerable.Count(Layerset.SeasonSet.SeasonItems);
            // SID is the number of seasons. In the LE model each season adds a group of three
            // columns (modulus, Poisson's ratio and bond), with season numbers in the headers only
            // when there is more than one season.
            AddSectionHeader(StartingRow, 0, "Layer Information");
            StartingRow = StartingRow + 1;

            var columnHeaders = default(List<object>);
            
            string displayThicknessUnits;
            string displayFlexStrengthUnits;
            string displayKValueUnits;
            string displayDensityUnits;
            if (EnglishUnitsSelected == true)
            {
                displayThicknessUnits = "(in)";
                displayFlexStrengthUnits = "(psi)";
                displayKValueUnits = "(pci)";
                displayDensityUnits = "(lb/ft^3)";
            }
            else
            {
                displayThicknessUnits = "(mm)";
                displayFlexStrengthUnits = "(MPa)";
                displayKValueUnits = "(kPa/mm^3)";
                displayDensityUnits = "(kg/m^3)";
            }

            // For example, an LE rigid layer model with two seasons gets 4 base headers, plus
            // flexural strength, plus 3 for each season, giving 11 columns.
            switch (Layerset.UID_DSAnalysisTypeCode)
            {
                case "LE_CalculationModel":
                    columnHeaders = new List<object>{"Layer Type", "Material Type", "Analysis", "Thickness " + displayThicknessUnits};
                    if (Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC ||
                        Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.Rigid ||
                        Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC ||
                        Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC ||
                        Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid)
                    {
                        columnHeaders.Add("Flexural Strength " + displayFlexStrengthUnits);
                    }
                    for (int i = 0; i < SID; i++)
                    {
                        string seasonStr;
                        if (SID > 1)
                            seasonStr = " Season " + (i + 1).ToString();
                        else
                            seasonStr = "";
                        columnHeaders.Add("Modulus " + displayFlexStrengthUnits + seasonStr);
                        columnHeaders.Add("Poisson's Ratio" + seasonStr);
                        columnHeaders.Add("Bond" + seasonStr);
                    }
                    break;
                case "CBR_CalculationModel":
                    // With a frost depth, the CBR table adds moisture, dry unit weight and the two
                    // frost thickness columns. Without frost, the table has a single design
                    // thickness column.
                    if (Layerset.DepthOfFrostPenetration != 0)
                        columnHeaders = new List<object>{"Layer Type", "Material Type", "Frost Code", "Moisture Content (%)", "Dry Unit Weight " + displayDensityUnits, "Analysis", "Non-frost Design Thickness " + displayThicknessUnits, "Reduced Subgrade Strength " + displayThicknessUnits, "Limited Subgrade Penetration " + displayThicknessUnits, "CBR"};
                    else
                        columnHeaders = new List<object>{"Layer Type", "Material Type", "Frost Code", "Analysis", "Design Thickness " + displayThicknessUnits, "CBR"};
                    break;
                case "K_CalculationModel":
                    if (Layerset.DepthOfFrostPenetration != 0)
                        columnHeaders = new List<object>{"Layer Type", "Material Type", "Frost Code", "Moisture Content (%)", "Dry Unit Weight " + displayDensityUnits, "Analysis", "Non-frost Design Thickness " + displayThicknessUnits, "Reduced Subgrade Strength " + displayThicknessUnits, "Limited Subgrade Frost Penetration " + displayThicknessUnits, "Flexural Strength " + displayFlexStrengthUnits, "Modulus " + displayFlexStrengthUnits, "K " + displayKValueUnits, "Effective K " + displayKValueUnits};
                    else
                        columnHeaders = new List<object>{"Layer Type", "Material Type", "Frost Code", "Analysis", "Design Thickness", "Flexural Strength " + displayFlexStrengthUnits, "Modulus " + displayFlexStrengthUnits, "K " + displayKValueUnits, "Effective K " + displayKValueUnits};
                    break;
            }

            // The header list is written at the current row, and the counter is advanced past it
            // by ref.
            AddColumnHeaders(ref StartingRow, 0, columnHeaders, true);

            // Frost columns are shown only for the CBR and K models when the frost depth is
            // non-zero. The LE headers have no such columns, so this flag is false for LE.
            bool showFrostData = (Layerset.DepthOfFrostPenetration != 0) && (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel");

            foreach (IDesignLayer l in Layerset.OrderedLayers)
            {
                var rowData = new List<object>();
                rowData.Add(l.LayerType.Name);
                rowData.Add(l.MaterialType.Name);
                // The frost code column exists only outside LE. An empty code is written as three
                // spaces so the cell is not empty.
                if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
                {
                    if (l.UID_LYFrostType != "")
                        rowData.Add(FrostTypeName(l.UID_LYFrostType));
                    else
                        rowData.Add("   ");
                }
                if (showFrostData == true)
                {
                    rowData.Add(Math.Round(l.MoistureContent, 0));
                    rowData.Add(Math.Round(l.uDryWeight, MidpointRounding.AwayFromZero));
                }
                if (l.Analyze == true)
                    rowData.Add("Compute");
                else
                    rowData.Add("Manual");
                // Thicknesses of zero or less show as empty cells. The same rule applies to the
                // frost thicknesses, strength, modulus, CBR and K values below.
                if (l.uThickness <= 0)
                    rowData.Add("");
                else
                    rowData.Add(l.uThickness);
                if (showFrostData == true)
                {
                    if (l.uReducedSubgradeStrengthThickness <= 0)
                        rowData.Add("");
                    else
                        rowData.Add(l.uReducedSubgradeStrengthThickness);
                    if (l.uLimitedSubgradePenetrationThickness <= 0)
                        rowData.Add("");
                    else
                        rowData.Add(l.uLimitedSubgradePenetrationThickness);
                }
                // For rigid and overlay structure types, flexural strength is added. Modulus is
                // added here only for the non-LE models, because LE writes modulus in its season
                // columns.
                if (Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC ||
                    Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.Rigid ||
                    Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC ||
                    Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC ||
                    Layerset.PavementTypeDesignOrEvaluation == StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid)
                {
                    if (l.uFlexuralStrength > 0)
                        rowData.Add(l.uFlexuralStrength);
                    else
                        rowData.Add("");
                    if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
                    {
                        if (l.uModulus > 0)
                            rowData.Add(l.uModulus);
                        else
                            rowData.Add("");
                    }
                }
                // modulus on the flex items is in the season routine
                switch (Layerset.UID_DSAnalysisTypeCode)
                {
                    // Each season is selected in turn so that the layer's modulus, Poisson's ratio
                    // and bond read that season's values. The cells are added in season order to
                    // match the header triples.
                    case "LE_CalculationModel": 
                        int numOfSeasons = Layerset.SeasonSet.SeasonItems.Count();
                        for (int i = 1; i <= numOfSeasons; i++)
                        {
                            Layerset.SelectSeasonByNumber(i);
                            // Geotextile or bedrock layers get three empty cells per season, which
                            // keeps later columns aligned.
                            if (StaticLibraryTypes.LayerTypes.IsGeoOrBedrock(l.LayerTypeID))
                            {
                                rowData.Add("");
                                rowData.Add("");
                                rowData.Add("");
                            }
                            else
                            {
                                rowData.Add(l.uModulus);
                                rowData.Add(l.PoissonsRatio);
                                // A bond of exactly 1.0 is "Fully Bonded" and exactly 0.0 is
                                // "Unbonded". Any other value, such as 0.5, is "Partially Bonded".
                                if (l.Bond == 1.0)
                                {
                                    rowData.Add("Fully Bonded");
                                }
                                else if (l.Bond == 0.0)
                                {
                                    rowData.Add("Unbonded");
                                }
                                else
                                {
                                    rowData.Add("Partially Bonded");
                                }
                            }
                        }
                        // Season 1 is selected again after the loop, so the layer model is left on
                        // its first season for code that runs later.
                        Layerset.SelectSeasonByNumber(1);
                        break;
                    case "CBR_CalculationModel":
                        if (l.CBR <= 0)
                            rowData.Add(""); // items without CBR
                        else
                            rowData.Add(l.CBR);
                        break;
                    case "K_CalculationModel":
                        // The K model ends each row with K and effective K, matching its last two
                        // headers.
                        if (l.uKValue <= 0)
                            rowData.Add(""); 
                        else
                            rowData.Add(l.uKValue); 
                        if (l.uEffectiveK <= 0)
                            rowData.Add(""); 
                        else
                            rowData.Add(l.uEffectiveK);
                        break;
                }
                // Each layer takes one row, and the counter moves down by one after it.
                AddValues(StartingRow, 0, rowData);
                StartingRow = StartingRow + 1;
            }
        }

        /// <summary>
        /// Writes the traffic section: the service, the pattern name, a vehicle table sorted by
        /// vehicle name and, outside LE, a bordered summary row for the controlling vehicle.
        /// Shoulder designs get fixed text instead of a table. Airfield designs outside LE also get
        /// an ESAL estimate.
        /// </summary>
        private void addTraffic(ref int startingRow)
        {
            startingRow = startingRow + 2;
            AddSectionHeader(startingRow, 0, "Traffic Information");
            startingRow = startingRow + 1;

            string parameterValue;

            // The service row is left out when the project has no service code.
            if (Project.UID_ServiceCode != "")
            {
                parameterValue = ServiceName(Project.UID_ServiceCode);
                AddRightAlignedItem(startingRow, 0, "Service", parameterValue);
                startingRow = startingRow + 1;
            }

            pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs DgnType;
            DgnType = StaticLibraryTypes.PavementStructureType.ConvertString2ID(Layerset.UID_DesignType);
            // Shoulder structures end the method here, after the fixed pattern text. The vehicle
            // table and ESAL row are not written, but reportOneDesignCommon still goes on to the
            // drainage section.
            if (DgnType == StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid || DgnType == StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible)
            {
                AddRightAlignedItem(startingRow++, 0, "Pattern Name:", "Standard Shoulder Traffic");
                AddRightAlignedItem(startingRow++, 0, "", "(see UFC 3-260-02 Pavement Design for Airfields");
                AddRightAlignedItem(startingRow++, 0, "", "Section 7, Paragraph 7a-7b)");
                return;
            }

            // Two rows are stepped after the pattern name, leaving a blank row before the table
            // headers.
            parameterValue = TrafficPatternName(Layerset.UID_DSGNTPUniqueId);
            AddRightAlignedItem(startingRow, 0, "Pattern Name:", parameterValue);
            startingRow = startingRow + 2;

            //Use default pattern unless desig, then use controlling
            pcToolsCore.ITrafficPattern TrafficPattern;



            // Outside LE, the controlling pattern is used. If none is set yet, it is calculated
            // and stored on the layer model, which changes that layer model's state, and the base
            // pattern is the fallback if that still leaves none. LE always uses the base pattern.
            if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
            {
                TrafficPattern = Layerset.DesignControllingTraffic;
                if (TrafficPattern is null)
                {
                    var reslts = Layerset.CalculateControllingVehicleForLayerSet();
                    Layerset.SetDesignControllingTraffic(Layerset.TrafficPattern, reslts);
                    TrafficPattern = Layerset.DesignControllingTraffic;
                    if (TrafficPattern is null)
                        TrafficPattern = Layerset.TrafficPattern;
                }
            }
            else
            {
                TrafficPattern = Layerset.TrafficPattern;
            }

            List<object> columnHeaders = default;
            List<object> columnHeaders2 = default;
            string displayWeightUnits;
            if (EnglishUnitsSelected == true)
            {
                displayWeightUnits = "(lb)";
            }
            else
            {
                displayWeightUnits = "(kg)";
            }

            ////flexible flex roads, runways has dfferent format
            if (((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Roadway_Parking)
            {
                // Roadway and parking designs use two header rows: the first names the measure and
                // the second the traffic areas. The result is separate weight columns for areas
                // A,B and C,D and separate pass columns for areas A,B,C and D.
                columnHeaders = new List<object>() { "", "Weight " + displayWeightUnits, "Weight " + displayWeightUnits, "Passes", "Passes" };
                columnHeaders2 = new List<object>() { "Vehicles", "Traffic Area A,B", "Traffic Area C,D", "Traffic Area A,B,C", "Traffic Area D" };
                if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
                {
                    columnHeaders.Add("Equivalent Passes");
                    columnHeaders2.Add("");
                }
                AddColumnHeaders(ref startingRow, 0, columnHeaders, false);
                AddColumnHeaders(ref startingRow, 0, columnHeaders2, true);
            }
            else
            {
                // Every other use category has a single header row of vehicle, load and passes.
                columnHeaders = new List<object>() { "Vehicles", "Load " + displayWeightUnits, " Passes" };
                if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
                    columnHeaders.Add("Equivalent Passes");
                AddColumnHeaders(ref startingRow, 0, columnHeaders, true);
            }

            // Items are sorted by vehicle name through fa. Each item triggers a lookup of its
            // vehicle in the data context.
            foreach (var ti in TrafficPattern.TrafficCollection.OrderBy(ti => fa(ti)))
            {
                var rowData = new List<object>();
                // The item marked "controlling" is left out of the table. Outside LE it is shown
                // in the summary row below instead.
                if (ti.UID_TRFCUniqueID != "controlling")
                {
                        rowData.Add(DataContext.Vehicles.Item(ti.UID_Vehicle).Name);
                        if (EnglishUnitsSelected == true)
                        {
                            rowData.Add(ti.uLoad);
                        }
                        else
                        {
                            // Metric loads are rounded to whole numbers, away from zero, while
                            // English loads are written as stored.
                            rowData.Add(Math.Round(ti.uLoad, MidpointRounding.AwayFromZero));
                        }
                        if (((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Roadway_Parking)
                        {
                            if (EnglishUnitsSelected == true)
                            {
                                rowData.Add(ti.uLoad_CD);
                            }
                            else
                            {
                                rowData.Add(Math.Round(ti.uLoad_CD, MidpointRounding.AwayFromZero));
                            }
                        }
                        rowData.Add(ti.TotalPasses);
                        if (((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Roadway_Parking)
                            rowData.Add(ti.Passes_D);
                        if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
                            rowData.Add(ti.EquivalentPasses);
                        AddValues(startingRow, 0, rowData);
                        startingRow = startingRow + 1;
                    
                }
            }

            // The summary row names the controlling item's vehicle when it differs from the
            // pattern's own vehicle, otherwise the pattern vehicle. It then gives the pattern load
            // and total equivalent passes.
            if (Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
            {
                var rowData = new List<object>();

                // conc and flex with level traffic like a flexible runway, just change vehicle in display
                var tiControlling = TrafficPattern.TrafficCollection.Where(ti => ti.UID_TRFCUniqueID == "controlling").FirstOrDefault();
                if (tiControlling is object && TrafficPattern.UID_VehicleId != tiControlling.UID_Vehicle)
                    rowData.Add(DataContext.Vehicles.Item(tiControlling.UID_Vehicle).Name);
                else
                    rowData.Add(DataContext.Vehicles.Item(TrafficPattern.UID_VehicleId).Name);

                if (EnglishUnitsSelected == true)
                {
                    rowData.Add(TrafficPattern.uLoad);
                }
                else
                {
                    rowData.Add(Math.Round(TrafficPattern.uLoad, MidpointRounding.AwayFromZero));
                }
                // The empty cells fill the pass columns (one, or three for roadway and parking) so
                // that equivalent passes lands under its header.
                rowData.Add("");
                if (((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Roadway_Parking)
                {
                    rowData.Add("");
                    rowData.Add("");
                }
                rowData.Add(TrafficPattern.EquivalentPasses);
                AddValuesWithTopBorder(startingRow++, 0, rowData);
            }

            // ESALs are shown after a blank row, formatted with no decimals, only for airfield
            // designs outside LE.
            if (((IHaveAnFDR)Design).FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Airfield && Layerset.UID_DSAnalysisTypeCode != "LE_CalculationModel")
            {
                startingRow = startingRow + 1;
                AddRightAlignedItem(startingRow, 0, "Estimated AASHTO ESALS:", Layerset.AASHTO_ESALs.ToString("0"));
            }
        }


        /// <summary>
        /// Returns true only for the four listed structure types, which include PCCOverlayOverAC.
        /// Every other type gives false.
        /// </summary>
        private bool GetIsRigid(StaticLibraryTypes.PavementStructureType.IDs ID)
        {
            bool rtn = false;
            switch (ID)
            {
                case StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC:
                case StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC:
                case StaticLibraryTypes.PavementStructureType.IDs.Rigid:
                case StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid:
                    rtn = true;
                    break;
            }
            return rtn;
        }

        /// <summary>
        /// Returns the sort key for traffic items: the item's vehicle name, looked up by its
        /// vehicle identifier in the current data context.
        /// </summary>
        private string fa(pcToolsCore.ITrafficItem ti)
        {
            return DataContext.Vehicles.Item(ti.UID_Vehicle).Name;
        }

    }
}
