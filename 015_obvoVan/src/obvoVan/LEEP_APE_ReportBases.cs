using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using SMS04;
using SMS04AddIn;
using pc07;
using pc07.DS;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using C1.C1Excel;
using SMS04AddIn.ORMapping;
using SMS04.DW.User;

namespace obvoVan
{
    /// <summary>
    /// Base for the LEEP/APE tabular sheets. Layer models are grouped by branch, branches are
    /// ordered by use and then by name, and each layer model gets one row.
    /// </summary>
    internal abstract class LEEP_APETabularReportBase : EvaluationReportBase
    {
        #region members
        /// <summary>
        /// Styles are built lazily and reused, so every cell with the same number format shares one
        /// style object.
        /// </summary>
        private Dictionary<string, XLStyle> _formattedBorderStyles;
        private XLStyle _wrappedBorderStyle;
        private XLStyle _unwrappedBorderStyle;
        private List<TabularReportColumnBase> _reportColumns;
        #endregion

        /// <summary>
        /// Derived reports decide whether a layer model belongs in a given sub-report, based on the
        /// project's frost evidence and the FDR's frost damage flag.
        /// </summary>
        protected abstract bool RelevantForFrostState(bool projectHasFrost, bool fdrEvidenceOfFrost, string subReportID);
        protected abstract void OnFillReportColumns(List<TabularReportColumnBase> listToFill, bool englishUnitsSelected);
        protected abstract string ReportTitle { get; }
        protected abstract string ReportSheetName { get; }

        internal LEEP_APETabularReportBase(SMS04AddIn.UI.IOpenExcelReportData dataContext, string reportName, List<String> subReportNames, int reportHeaderHeightInRows) : base(dataContext, reportName, subReportNames, reportHeaderHeightInRows)
        {
            
        }

        /// <summary>
        /// The checks run from cheapest to most costly. A layer model with no FDR, or one marked
        /// dirty, is always skipped before the traffic pattern is looked up.
        /// </summary>
        protected override bool OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID)
        {
            if (layerModel.FDR == null) return false;
            if (layerModel.SYS_Dirty) return false;
            // Airfield-category FDRs are dropped only when the report is not relevant to airfields,
            // and roadway/parking FDRs only when it is not relevant to roadways. Other categories
            // pass this step.
            if (layerModel.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Airfield && !RelevantToAirfields) return false;
            if (layerModel.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Roadway_Parking && !RelevantToRoadways) return false;
            if (!RelevantForFrostState(project.EvidenceOfFrost, layerModel.FDR.EvidenceOfFrostDamage, subReportID)) return false;

            // check traffic pattern relevance here in the derived class
            ITrafficPattern tp = project.Traffic.PatternsCollection[layerModel.UID_TrafficPattern];
            if (!TrafficPatternIsRelevant(tp)) return false;

            // When results are required, only LEEP or APE layer sets with at least one result
            // qualify. Any other layer set type is rejected here.
            if (RequireEvaluationResults)
            {
                if (layerModel is IAmALEEP_LayerSet) {
                    return (layerModel as IAmALEEP_LayerSet).Results.Count() > 0;
                } else if (layerModel is IAmAnAPE_LayerSet) {
                    return (layerModel as IAmAnAPE_LayerSet).Results.Count() > 0;
                }
                return false;
            }

            return true;
        }

        protected virtual bool RelevantToAirfields { get { return true; } }
        protected virtual bool RelevantToRoadways { get { return false; } }

        /// <summary>
        /// A null pattern is never relevant. An individual pattern is relevant only when its source
        /// pattern is one of the listed UIDs. Every other pattern type is relevant.
        /// </summary>
        protected virtual bool TrafficPatternIsRelevant(ITrafficPattern tp)
        {
            if (tp == null) return false;
            if (tp.UID_TPPatternType == "0 - individual")
            {
                if (tp.UID_SRCpattern == "WESF8#<1(Z6D#>;+-K"
                    || tp.UID_SRCpattern == "BELBEVIO#$C.?JPU+&Y/4LA")
                {
                        return true;
                }
                return false;
            }
            return true;
        }

        protected virtual bool RequireEvaluationResults { get { return true; } }
        /// <summary>
        /// Caches one style per .NET format string. Each style is cloned from the unwrapped border
        /// style, so it is centred and not wrapped, and the format is converted to the Excel form
        /// once.
        /// </summary>
        protected XLStyle formattedBorderStyle(string valueFormat)
        {
            if (_formattedBorderStyles == null)
            {
                _formattedBorderStyles = new Dictionary<string, XLStyle>();
            }

            if (_formattedBorderStyles.ContainsKey(valueFormat))
            {
                return _formattedBorderStyles[valueFormat];
            }

            XLStyle newStyle = unwrappedBorderStyle.Clone();
            newStyle.Format = XLStyle.FormatDotNetToXL(valueFormat);
            _formattedBorderStyles.Add(valueFormat, newStyle);
            return newStyle;
        }

        /// <summary>
        /// Centred, word-wrapped copy of BorderStyle, created on first use.
        /// </summary>
        protected XLStyle wrappedBorderStyle
        {
            get {
                if (_wrappedBorderStyle == null)
                {
                    _wrappedBorderStyle = BorderStyle.Clone();
                    _wrappedBorderStyle.AlignHorz = XLAlignHorzEnum.Center;
                    _wrappedBorderStyle.AlignVert = XLAlignVertEnum.Center;
                    _wrappedBorderStyle.WordWrap = true;
                }
                return _wrappedBorderStyle;
            }
            
        }
        /// <summary>
        /// Centred, non-wrapped copy of BorderStyle, created on first use.
        /// </summary>
        protected XLStyle unwrappedBorderStyle
        {
            get {
                if (_unwrappedBorderStyle == null)
                {
                    _unwrappedBorderStyle = BorderStyle.Clone();
                    _unwrappedBorderStyle.AlignHorz = XLAlignHorzEnum.Center;
                    _unwrappedBorderStyle.AlignVert = XLAlignVertEnum.Center;
                    _unwrappedBorderStyle.WordWrap = false;
                }
                return _unwrappedBorderStyle;
            }
        }
        /// <summary>
        /// A merged range is created only when it spans more than one cell. A single cell is
        /// written directly, because merging one cell would add a useless merge entry.
        /// </summary>
        internal void AddBoxedMergedColumn(int startRow, int endRow, int startCol, int endCol, bool wordWrap, string text)
        {
            if (endRow > startRow || endCol > startCol)
            {
                XLCellRange range = new XLCellRange(startRow, endRow, startCol, endCol);
                CurrentSheet.MergedCells.Add(range);
                range.Style = wordWrap ? wrappedBorderStyle : unwrappedBorderStyle;
                range.Value = text;
            }
            else
            {
                AddValues(startRow, startCol, new List<object>() { text });
                CurrentSheet.GetCell(startRow, startCol).Style = wordWrap ? wrappedBorderStyle : unwrappedBorderStyle;
            }
        }
        /// <summary>
        /// Numeric variant. When hideZeroes is set, a value of exactly 0 is shown as "-" with the
        /// plain style instead of a formatted 0. Otherwise the format is chosen by the selected
        /// unit system.
        /// </summary>
        internal void AddBoxedMergedNumericColumn(int startRow, int endRow, int startCol, int endCol, double value,
            string engValueFormat, string metricValueFormat, bool hideZeroes = true)
        {
            if (endRow > startRow || endCol > startCol)
            {
                XLCellRange range = new XLCellRange(startRow, endRow, startCol, endCol);
                CurrentSheet.MergedCells.Add(range);
                if (value == 0 && hideZeroes)
                {
                    range.Style = unwrappedBorderStyle;
                    range.Value = "-";
                }
                else
                {
                    range.Style = formattedBorderStyle(EnglishUnitsSelected ? engValueFormat : metricValueFormat);
                    range.Value = value;
                }
            }
            else
            {
                AddValues(startRow, startCol, new List<object>() { value });
                XLCell cell = CurrentSheet.GetCell(startRow, startCol);
                if (value == 0 && hideZeroes)
                {
                    cell.Style = unwrappedBorderStyle;
                    cell.Value = "-";
                }
                else
                {
                    cell.Style = formattedBorderStyle(EnglishUnitsSelected ? engValueFormat : metricValueFormat);
                    cell.Value = value;
                }
            }
        }

        // use a Tuple to minimize the amount of memory usage and speed up the SUID to Section Information lookups  
        private void fillPAVERSectionandBranchMaps(IAmDaldaraDataContext dataContext,
            Dictionary<string,TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> branchUIDToReportBranchProperties)
        {
            // fill maps required to determine branch and section info
            DataSet data = dataContext.OpenDataset(
"SELECT [Section].[UID_SUniqueID], " +
"[Section].SectionID, " +
"[Section].[From], " +
"[Section].[To], " +
"[Section].[UID_SRank], " +
"[Section].[UID_SBUniqueID] AS BranchUID " +
"FROM [Section]; ");
            // Both maps are cleared first, so they reflect only this report run.
            suidToReportSectionProperties.Clear();
            branchUIDToReportBranchProperties.Clear();
            if (data != null && data.Tables.Count == 1)
            {
                foreach (DataRow row in data.Tables[0].Rows)
                {
                    string suid = AllowNull.StringValue(row["UID_SUniqueID"]);
                    string buid = AllowNull.StringValue(row["BranchUID"]);
                    string sectionID = AllowNull.StringValue(row["SectionID"]);
                    string sectionFrom = AllowNull.StringValue(row["From"]);
                    string sectionTo = AllowNull.StringValue(row["To"]);
                    string sectionRank = AllowNull.StringValue(row["UID_SRank"]);

                    // An empty section UID is never stored. For a repeated UID, the first row read
                    // wins.
                    if (!string.IsNullOrEmpty(suid) && !suidToReportSectionProperties.ContainsKey(suid))
                    {
                        suidToReportSectionProperties.Add(suid, new TabularReportSectionProperties(buid, sectionID, sectionFrom, sectionTo, sectionRank));
                    }
                    // Only branches referenced by at least one section get a key. The Branch query
                    // below fills values only for those keys and ignores all other branches.
                    if (!string.IsNullOrEmpty(buid) && !branchUIDToReportBranchProperties.ContainsKey(buid))
                    {
                        // add to the map with dummy null so we can later see which ones have been left unfilled
                        branchUIDToReportBranchProperties.Add(buid, null);
                    }
                }
            }

            data = dataContext.OpenDataset(
"SELECT " +
"[Branch].[UID_BUniqueID], " +
"[Branch].BranchID, " +
"[Branch].Name, " +
"[Branch Use].[Use] " +
"FROM [Branch] " +
"INNER JOIN [Branch Use] " +
"ON [Branch].[UID_BUse] = [Branch Use].[UID_USEUniqueID]");
            if (data != null && data.Tables.Count == 1)
            {
                foreach (DataRow row in data.Tables[0].Rows)
                {
                    string buid = AllowNull.StringValue(row["UID_BUniqueID"]);
                    string branchID = AllowNull.StringValue(row["BranchID"]);
                    string branchName = AllowNull.StringValue(row["Name"]);
                    string branchUseName = AllowNull.StringValue(row["Use"]);



                    // A branch that has no matching Branch and Branch Use row keeps its null
                    // value here; parseFDRLocation names it from the FDR location.
                    if (branchUIDToReportBranchProperties.ContainsKey(buid))
                    {
                        branchUIDToReportBranchProperties[buid] = new TabularReportBranchProperties(branchID, branchName, branchUseName);
                    }
                }
            }
        }

        /// <summary>
        /// Resolves the section ID and branch UID for an FDR, from the section map first and then
        /// from the FDR location name. Any branch UID it returns that was created here is also
        /// added to the branch map.
        /// </summary>
        private void parseFDRLocation(Dictionary<string,TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> branchUIDToReportBranchProperties,
            IFeatureDataRecord fdr, out string sectionID, out string branchUID)
        {
            string suid = fdr.UID_LocationUniqueID;
            sectionID = null;
            branchUID = null;
            if ( suidToReportSectionProperties.ContainsKey(suid))
            {
                branchUID = suidToReportSectionProperties[suid].BranchUID;
                sectionID = suidToReportSectionProperties[suid].SectionID;
            }

            // The fallback runs when either value is missing, or the branch has no properties yet
            // (no matching Branch and Branch Use row). A section ID or branch UID already found is
            // not replaced.
            if (string.IsNullOrEmpty(branchUID) || string.IsNullOrEmpty(sectionID) || branchUIDToReportBranchProperties[branchUID] == null)
            {
                // olf xlsexporter has this code to track down missing data
                // hopefully many of the cases below can be attributed to fdrs from other branches in the same project
                string branchID = "";
                string sectionIDfromFDRLocationName = "";
                string localLocationName = fdr.LocationName;
                int tempIndex;
                // The location name is expected as "prefix::branch::section". For example,
                // "AF::RW01::S2" gives branch "RW01" and section "S2". Without a second "::"
                // neither part is taken.
                tempIndex = localLocationName.IndexOf("::");
                if (tempIndex != -1)
                {
                    int secondColonIndex = localLocationName.IndexOf("::", tempIndex + 2);
                    if (secondColonIndex != -1)
                    {
                        branchID = localLocationName.Substring(tempIndex + 2, secondColonIndex - (tempIndex + 2));
                        sectionIDfromFDRLocationName = localLocationName.Substring(secondColonIndex + 2);
                    }
                }
                // last ditch effort
                if (string.IsNullOrEmpty(sectionID))
                {
                    if (!string.IsNullOrEmpty(sectionIDfromFDRLocationName))
                    {
                        sectionID = sectionIDfromFDRLocationName;
                    }
                    else
                    {
                        sectionID = "UNKNOWN";
                    }
                }
                
                // If no branch ID could be parsed, the whole location name is used, or "UNKNOWN"
                // when the name is empty.
                if (string.IsNullOrEmpty(branchID))
                {
                    if (string.IsNullOrEmpty(localLocationName))
                    {
                        branchID = "UNKNOWN";
                    }
                    else
                    {
                        branchID = localLocationName;
                    }
                }

                // The FDR's own UniqueID serves as a per-FDR branch key. Its branch ID and branch
                // name are both the parsed branch ID, and the use falls back to "Unknown", so the
                // sort comparer gets a non-empty use. A section's branch without properties is
                // named the same way.
                if (string.IsNullOrEmpty(branchUID))
                {
                    // brute force
                    branchUID = fdr.UniqueID;
                }
                if (!branchUIDToReportBranchProperties.ContainsKey(branchUID) || branchUIDToReportBranchProperties[branchUID] == null)
                {
                    branchUIDToReportBranchProperties[branchUID] = 
                        new TabularReportBranchProperties(
                            branchID, 
                            branchID,
                            string.IsNullOrEmpty(fdr.BranchUseName)? "Unknown" : fdr.BranchUseName);
                }
            }
        }
        /// <summary>
        /// Each layer model is assigned to exactly one branch list. For a repeated layer model UID,
        /// the section ID from the first occurrence is kept.
        /// </summary>
        private void fillLayerModelMaps(List<ILayerSet> combinedList,
            Dictionary<string, TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> branchUIDToReportBranchProperties,
            Dictionary<string,string> layerModelUIDToSectionID,
            Dictionary<string,List<ILayerSet>> branchUIDToLayerModels)
        {
            // now fill the layer model UID to section ID map, and the branch to vector list maps
            foreach (ILayerSet layerModel in combinedList)
            {
                string sectionID, branchUID;
                parseFDRLocation(suidToReportSectionProperties, branchUIDToReportBranchProperties,
                    layerModel.FDR, out sectionID, out branchUID);
                if (!layerModelUIDToSectionID.ContainsKey(layerModel.UniqueID))
                {
                    layerModelUIDToSectionID.Add(layerModel.UniqueID, sectionID);
                }

                if (branchUIDToLayerModels.ContainsKey(branchUID))
                {
                    branchUIDToLayerModels[branchUID].Add(layerModel);
                }
                else
                {
                    branchUIDToLayerModels.Add(branchUID, new List<ILayerSet>() { layerModel });
                }
            }
        }
        /// <summary>
        /// Columns are built on first access, using the unit system in effect at that moment. Later
        /// changes to EnglishUnitsSelected do not rebuild them.
        /// </summary>
        protected List<TabularReportColumnBase> ColumnDefinitions
        {
            get {
                if (_reportColumns == null)
                {
                    _reportColumns = new List<TabularReportColumnBase>();
                    OnFillReportColumns(_reportColumns, EnglishUnitsSelected);
                }
                return _reportColumns;
            }
        }
        /// <summary>
        /// Header columns can share rows. A header-only column advances currentRow by its own
        /// height, and AfterHeaderRowDecrement steps back up. After the loop, currentRow moves past
        /// the tallest header, so data starts below every header.
        /// </summary>
        protected virtual void GenerateHeader(IAmDaldaraDataContext dataContext, DateTime projectDate, ref int currentRow)
        {
            // Base report header and some more information
            GenerateEvaluationReportHeader(dataContext, ReportTitle, "Inspection Date: " + projectDate.ToShortDateString(), 17, ref currentRow);

            currentRow++;

            int maxHeaderHeight = 0;

            foreach(TabularReportColumnBase curColumn in ColumnDefinitions)
            {
                if (curColumn.NumberHeaderRows > maxHeaderHeight) maxHeaderHeight = curColumn.NumberHeaderRows;
                curColumn.AddHeader(this, currentRow);

                if (curColumn.IsHeaderOnlyColumn) currentRow += curColumn.NumberHeaderRows;
                currentRow -= curColumn.AfterHeaderRowDecrement;
            }
            currentRow += maxHeaderHeight;
        }

        /// <summary>
        /// LEEP layer models are placed before APE ones in the combined list. Any input that is not
        /// APE_LEEP_Input ends in an InvalidCastException.
        /// </summary>
        protected override void OnGenerateReport(SMS04AddIn.UI.ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport = "")
        {
            IAmAPCaseEvaluationReport.APE_LEEP_Input castInput = input as IAmAPCaseEvaluationReport.APE_LEEP_Input;
            if (castInput != null)
            {
                int currentRow = 0;
                SheetAdd(ReportSheetName, "");
                GenerateHeader(dataContext, project.DefaultDate, ref currentRow);

                List<ILayerSet> combinedList = new List<ILayerSet>();
                if (castInput.LEEPLayerModels != null && castInput.LEEPLayerModels.Count > 0)
                {
                    foreach (ILayerSet leepLayerSet in castInput.LEEPLayerModels)
                    {
                        combinedList.Add(leepLayerSet);
                    }
                }
                if (castInput.APELayerModels != null && castInput.APELayerModels.Count > 0)
                {
                    foreach (ILayerSet apeLayerSet in castInput.APELayerModels)
                    {
                        combinedList.Add(apeLayerSet);
                    }
                }
                // With no layer models, only the header is written. The columns are still
                // auto-sized.
                if (combinedList.Count > 0)
                {
                    Dictionary<string, TabularReportSectionProperties> suidToReportSectionProperties = new Dictionary<string, TabularReportSectionProperties>();
                    Dictionary<string, TabularReportBranchProperties> branchUIDToReportBranchProperties = new Dictionary<string, TabularReportBranchProperties>();
                    Dictionary<string, List<ILayerSet>> branchUIDToLayerModels = new Dictionary<string, List<ILayerSet>>();
                    Dictionary<string, string> layerModelUIDToSectionID = new Dictionary<string, string>();

                    // The section and branch maps must be filled before fillLayerModelMaps runs,
                    // because parseFDRLocation reads them and adds fallback branches to them.
                    fillPAVERSectionandBranchMaps(dataContext, suidToReportSectionProperties, branchUIDToReportBranchProperties);
                    fillLayerModelMaps(combinedList, suidToReportSectionProperties, branchUIDToReportBranchProperties, layerModelUIDToSectionID, branchUIDToLayerModels);

                    StartReportProgressBar(progressIndicator, branchUIDToLayerModels.Count);
                    // entire port for one branch and its sections
                    TabularReportBranchPropertiesComparer branchComparer = new TabularReportBranchPropertiesComparer();

                    // sort our branch unique IDs so the report is generated in a favorable order
                    foreach (string branchUID in branchUIDToLayerModels.Keys.OrderBy(s => branchUIDToReportBranchProperties[s], branchComparer))
                    {
                        List<ILayerSet> layerModelsForThisBranch = branchUIDToLayerModels[branchUID];

                        // generate the branch level items for each report column
                        foreach (TabularReportColumnBase colDef in ColumnDefinitions)
                        {
                            // Branch-level content is written at the current row, the same row the
                            // branch's first section uses. The columns decide which cells they
                            // fill.
                            colDef.AddBranchLevelColumnContent(this, currentRow, layerModelsForThisBranch, branchUIDToReportBranchProperties[branchUID].BranchName, branchUIDToReportBranchProperties[branchUID].BranchID);
                        }

                        // now loop through our layer models which are sorted by section
                        foreach (ILayerSet layerModel in layerModelsForThisBranch.OrderBy(l=>layerModelUIDToSectionID[l.UniqueID]))
                        {
                            // Unlike the relevance check, the helper is chosen by the runtime
                            // layer set type.
                            LEEP_APETabularReportHelperBase helperObject = null;
                            if (layerModel is IAmALEEP_LayerSet)
                            {
                                helperObject = new LEEP_APETablularReportHelperLEEP(dataContext, project, layerModelUIDToSectionID,
                            suidToReportSectionProperties, branchUIDToReportBranchProperties, layerModel as IAmALEEP_LayerSet);
                            }
                            else if (layerModel is IAmAnAPE_LayerSet)
                            {
                                helperObject = new LEEP_APETabularReportHelperAPE(dataContext, project, layerModelUIDToSectionID,
                            suidToReportSectionProperties, branchUIDToReportBranchProperties, layerModel as IAmAnAPE_LayerSet);
                            }
                            if (helperObject != null)
                            {
                                foreach (TabularReportColumnBase colDef in ColumnDefinitions)
                                {
                                    colDef.AddSectionLevelColumnContent(this, currentRow, helperObject, whichSubReport);
                                }
                            }
                            // The row advances for every layer model, even one with no helper,
                            // which leaves that row blank.
                            currentRow++;
                        }
                        IncrementReportProgress(progressIndicator, branchUIDToReportBranchProperties[branchUID].BranchName);
                    }
                }
                AutoSizeColumns(true);
                return;
            }
            throw new InvalidCastException("Input is not of correct type (APE_LEEP_Input");
        }
    }

    /// <summary>
    /// Tuple-backed record for one section. It compares by value across all five fields.
    /// </summary>
    class TabularReportSectionProperties : Tuple<string, string, string, string, string>
    {
        internal TabularReportSectionProperties(string branchUID, string sectionID, string sectionFrom, string sectionTo, string sectionRank) : base(branchUID, sectionID, sectionFrom, sectionTo, sectionRank)
        {
        }
        internal string BranchUID { get { return base.Item1; } }
        internal string SectionID { get { return base.Item2; } }
        internal string SectionFrom { get { return base.Item3; } }
        internal string SectionTo { get { return base.Item4; } }
        internal string SectionRank { get { return base.Item5; } }
    }
    /// <summary>
    /// Tuple-backed record for one branch: the ID, the name and the use name.
    /// </summary>
    class TabularReportBranchProperties : Tuple<string, string, string>
    {
        internal TabularReportBranchProperties(string branchID, string branchName, string branchUseName) : base(branchID, branchName, branchUseName)
        {
        }
        internal string BranchID { get { return base.Item1; } }
        internal string BranchName { get { return base.Item2; } }
        internal string BranchUseName { get { return base.Item3; } }

    }

    /// <summary>
    /// Orders branches by use: runway, then overrun, then taxiway, then apron, then everything
    /// else. Ties are broken by branch name.
    /// </summary>
    class TabularReportBranchPropertiesComparer : IComparer<TabularReportBranchProperties>
    {
        /// <summary>
        /// The use name must already be upper case. Matching is by substring and the first match
        /// wins, so "PRIMARY RUNWAY" ranks 0 and "TAXIWAY APRON" ranks 2.
        /// </summary>
        private int useRank(string useName)
        {
            if (useName.Contains("RUNWAY")) return 0;
            if (useName.Contains("OVERRUN")) return 1;
            if (useName.Contains("TAXIWAY")) return 2;
            if (useName.Contains("APRON")) return 3;
            return 4;
        }
        public int Compare(TabularReportBranchProperties x, TabularReportBranchProperties y)
        {
            // use is first, then name
            string upperUseName1 = x.BranchUseName.ToUpper();
            string upperUseName2 = y.BranchUseName.ToUpper();
            string upperBranchName1 = x.BranchName.ToUpper();
            string upperBranchName2 = y.BranchName.ToUpper();
            int rank1 = useRank(upperUseName1);
            int rank2 = useRank(upperUseName2);

            // lower rank is a higher priority - in the sort
            if (rank1 == rank2) // same uses
            {
                // if use is the same, compare branch names instead
                if (upperUseName1 == upperUseName2) return string.Compare(upperBranchName1, upperBranchName2, StringComparison.OrdinalIgnoreCase);
                else return string.Compare(upperUseName1, upperUseName2);
            }
            else if (rank1 < rank2)
            {
                return -1; // x takes higher priority (comes first)
            }
            else // (rank1 > rank2)
            {
                return 1; // x takes lower priority (comes later)
            }
        }
    }

    /// <summary>
    /// Helper base class for LEEP_APETablularReportHelperLEEP and LEEP_APETablularReportHelperAPE
    /// this class references protected methods allowing it to be more less subclass specific
    /// in some cases at the cost of redundant allowances inside the methods below
    /// </summary>
    abstract class LEEP_APETabularReportHelperBase
    {
        private const string C17AVehicleUID = "WESE#ZON3T,A=?$:.B";
        #region members
        /// <summary>
        /// the LEEP or APE layer model we are generating information for
        /// </summary>
        private readonly ILayerSet _layerModel;
        /// <summary>
        /// the data context we will need to use when quieries need to be made to pull additional data from the DB
        /// example: ASTM_5340-11_FDRs.vb which queries for the latest sufficient inspections (DATE) that have had
        /// distresses extrapolated from them (SYS_DistressInspection = true) where that inspection has an SRUID 
        /// that is the same one as the _layerModel.FDR
        /// </summary>
        protected readonly IAmDaldaraDataContext _dataContext;
        protected readonly IAmDaldaraProject _project;

        /// <summary>
        /// a mapping from layer model uids to section ids for any layer model that we are being passed
        /// as the input to our evaluation report (the relevant ones)
        /// </summary>
        private readonly Dictionary<string, string> _layerModelUIDToSectionID;

        /// <summary>
        /// mapping from SUIDs to branch uids for sections for which we have layer model info
        /// the elements are TabularReportSectionProperties objects containing the branch uid, section id string,
        /// the from index and to index, and the section rank string value
        /// </summary>
        private readonly Dictionary<string, TabularReportSectionProperties> _suidToReportSectionProperties;

        /// <summary>
        /// this map is filled with all known branch properties
        /// the elements are TabularReportBranchProperties objects containing the branch id, branch name and branch use name
        /// </summary>
        private readonly Dictionary<string, TabularReportBranchProperties> _buidToReportBranchProperties;

        /// <summary>
        /// for APE/LEEP computations, there can be 1 or more results associated with each layer model
        /// this virtual property lets us write logic in our derived classes that yeilds us the
        /// layer sets LEEP or APE results and invokes the logic required to obtain the controlling
        /// result, if that algorithm is known or unknown
        /// </summary>
        private IAmALEEP_or_APE_Result _controllingResult;

        #endregion
        #region virtual methods
        /// <summary>
        /// this virtual method must be implemented in our derived classes
        /// they will do a safe cast if we arent a LEEP abstraction layer set
        /// to IAmALEEP_LayerSet otherwise they will do a safe cast to IAmAnAPE_LayerSet
        /// after the cast is completed they can return the results collection
        /// </summary>
        /// <returns></returns>
        protected abstract ICollectItems<IAmALEEP_or_APE_Result> OnGetResultsCollection();
        #endregion
        
        #region constructors
        /// <summary>
        /// The helper keeps references to the shared maps rather than copies, so it sees any
        /// entries added later.
        /// </summary>
        internal LEEP_APETabularReportHelperBase(IAmDaldaraDataContext dataContext,
            IAmDaldaraProject project,
            Dictionary<string, string> layerModelUIDToSectionID,
            Dictionary<string, TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> branchUIDToReportBranchProperties,
            ILayerSet layerModel)
        {
            _layerModel = layerModel;
            _project = project;
            _dataContext = dataContext;
            _layerModelUIDToSectionID = layerModelUIDToSectionID;
            _suidToReportSectionProperties = suidToReportSectionProperties;
            _buidToReportBranchProperties = branchUIDToReportBranchProperties;
        }
        #endregion
        #region properties
        internal Dictionary<string, string> LayerModelUIDToSectionID
        {
            get { return _layerModelUIDToSectionID; }
        }
        internal Dictionary<string, TabularReportSectionProperties> SUIDToReportSectionProperties
        {
            get { return _suidToReportSectionProperties; }
        }
        internal ILayerSet LayerModel
        {
            get { return _layerModel; }
        }
        internal IAmDaldaraDataContext DataContext
        {
            get { return _dataContext; }
        }
        internal Dictionary<string, TabularReportBranchProperties> BUIDToReportBranchProperties
        {
            get { return _buidToReportBranchProperties; }
        }
        /// <summary>
        /// The result is computed once and cached. With a single result, that result is used.
        /// Otherwise the first result for one of the listed vehicles with a load rounding to 585000
        /// and 50000 passes (total or evaluation) is chosen, and failing that the first result. If
        /// the collection is empty the value stays null and is looked up again on the next access.
        /// </summary>
        internal IAmALEEP_or_APE_Result ControllingResult
        {
            get
            {
                if (_controllingResult == null)
                {
                    ICollectItems<IAmALEEP_or_APE_Result> resultsCollection = OnGetResultsCollection();

                    if (resultsCollection.Count() == 1)
                    {
                        _controllingResult = resultsCollection.FirstOrDefault();
                    }
                    else
                    {
                        // get controlling, start with BELBEVIO-specific algorithm
                        foreach (IAmALEEP_or_APE_Result result in resultsCollection)
                        {
                            if ((result.UID_Vehicle == "BELBEVIO*%I3<?>(/[4A2:O" || 
                                result.UID_Vehicle == "WESHJ]B076,VZL=5%[" || 
                                result.UID_Vehicle == C17AVehicleUID) 
                                && Math.Round(result.engEvaluationLoad, 0) == 585000)
                            {
                                if (result.TotalPasses == 50000 ||
                                    result.EvaluationPasses == 50000)                                    
                                {
                                    _controllingResult = result;
                                    break;
                                }
                            }
                        }
                        // get first if no controlling result from BELBEVIO-specific algorithm
                        if (_controllingResult == null)
                        {
                            _controllingResult = resultsCollection.FirstOrDefault();
                        }
                    }
                }
                return _controllingResult;
            }
        }
        #endregion
        #region public non-virtual methods
        /// <summary>
        /// The rules are checked in this order. PCI 100 always gives false. A missing section UID
        /// or no matching inspection gives true. Otherwise the answer depends on the count of
        /// extrapolated PCI distresses with severity M or H.
        /// </summary>
        internal bool SectionHasMediumOrHighSeverityDistresses()
        {
            // treat 100 PCI sections as not having medium or high severity distresses
            // these sections obviously can have LR, but will have no medium or high severity distresses
            if (_layerModel.FDR.PCI == 100) return false;

            // treat sections with no SUID as having medium or high severity distresses
            string SRUID = _layerModel.FDR.UID_LocationUniqueID;
            if (string.IsNullOrEmpty(SRUID)) return true;

            // find the closest inspection to the initial once. it MUST have occurred within 31 days of the initial one
            string query = "SELECT [Inspections].[UID_InspUniqueID], [Inspections].[DATE]" +
                            @"FROM [Inspections] WHERE ((([Inspections].[UID_INSPSUniqueID]) = '" + SRUID.Replace("'", "''") + "') AND (([Inspections].[SYS_DistressInspection]) = True))";
            DataSet data = _dataContext.OpenDataset(query);
            string INSPUID = "";
            foreach (DataRow row in data.Tables[0].Rows)
            {
                // An inspection qualifies when its date is less than 32 days before or after the
                // project date, so 31.9 days qualifies and 32 does not. The first qualifying row
                // in query order is used.
                if (Math.Abs(AllowNull.DateValue(row["DATE"]).Subtract(_project.DefaultDate).TotalDays) < 32)
                {
                    INSPUID = AllowNull.StringValue(row["UID_InspUniqueID"]);
                    break;
                }
            }

            // treat sections with no inspection as having medium or high severity distresses
            if (string.IsNullOrEmpty(INSPUID)) return true;

            // now find the count of medium or high distresses for that inspection
            // if zero, return false 
            // if greater than 0 return true
            string query2 = @"SELECT Count([Extrapolated Distress].[UID_EDUniqueID]) AS MediumOrHighCount " +
                            @"FROM[Extrapolated Distress] WHERE ((([Extrapolated Distress].[UID_EDINSPUniqueID]) = '" + INSPUID.Replace("'", "''") + "') " +
                            @"AND (([Extrapolated Distress].[UID_EDMeasureUniqueID]) = 'PCI') " +
                            @"AND(([Extrapolated Distress].[Severity]) = 'M' Or([Extrapolated Distress].Severity) = 'H'))";
            DataSet data2 = _dataContext.OpenDataset(query2);
            // A missing row or a count of zero both give false.
            return (data2.Tables[0].Rows.Count > 0 && AllowNull.IntegerValue(data2.Tables[0].Rows[0]["MediumOrHighCount"]) > 0);
        }
        #endregion
    }

    /// <summary>
    /// Supplies the results collection of a LEEP layer set to the base helper.
    /// </summary>
    class LEEP_APETablularReportHelperLEEP : LEEP_APETabularReportHelperBase
    {
        private readonly IAmALEEP_LayerSet _leepLayerModel;
        internal LEEP_APETablularReportHelperLEEP(IAmDaldaraDataContext dataContext,
            IAmDaldaraProject project,
            Dictionary<string, string> layerModelUIDToSectionID,
            Dictionary<string, TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> buidToReportBranchProperties,
            IAmALEEP_LayerSet layerModel) 
            : base(dataContext, project, layerModelUIDToSectionID, suidToReportSectionProperties, buidToReportBranchProperties, layerModel)
        {
            _leepLayerModel = layerModel;
        }
        protected override ICollectItems<IAmALEEP_or_APE_Result> OnGetResultsCollection()
        {
            return _leepLayerModel.ResultsCollection;
        }
    }

    /// <summary>
    /// Supplies the results collection of an APE layer set to the base helper.
    /// </summary>
    class LEEP_APETabularReportHelperAPE : LEEP_APETabularReportHelperBase
    {
        private readonly IAmAnAPE_LayerSet _apeLayerModel;
        internal LEEP_APETabularReportHelperAPE(IAmDaldaraDataContext dataContext,
            IAmDaldaraProject project,
            Dictionary<string, string> layerModelUIDToSectionID,
            Dictionary<string, TabularReportSectionProperties> suidToReportSectionProperties,
            Dictionary<string, TabularReportBranchProperties> buidToReportBranchProperties,
            IAmAnAPE_LayerSet layerModel) 
            : base(dataContext, project, layerModelUIDToSectionID, suidToReportSectionProperties, buidToReportBranchProperties, layerModel)
        {
            _apeLayerModel = layerModel;
        }

        protected override ICollectItems<IAmALEEP_or_APE_Result> OnGetResultsCollection()
        {
            return _apeLayerModel.ResultsCollection;
        }
    }
}
