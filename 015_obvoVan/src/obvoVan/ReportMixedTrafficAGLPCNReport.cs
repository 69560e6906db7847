/*
 * Lays out the columns and fills the cells of a tabular report of mixed-traffic allowable gross
 * load, ACN/PCN and overlay results. The report has a normal-period sub-report and a thaw-weakened
 * sub-report. Columns are built in order and share a start-column counter passed by ref; each
 * column advances it by its width unless it is header-only, so a header-only group column sits
 * over the columns that follow it. Callers use AddHeader and the branch-level and section-level
 * content methods on each column. The section-level hooks read the helper's controlling result and
 * choose normal or frost values by comparing subReportID with the normal sub-report constant.
 */
using System;
using System.Collections.Generic;

using SMS04;
using SMS04.DW.User;
using SMS04.ApplicationAddIns;

using SMS04AddIn.ORMapping;

using pcToolsCore;

using SMS04AddIn.UI;

namespace obvoVan
{
  /// <summary>
  /// Describes one column block: its header text, how many header rows it spans, where it starts
  /// and how many sheet columns it covers. Subclasses override the On... hooks to write cell
  /// content.
  /// </summary>
  internal class TabularReportColumnBase
  {
    private readonly string _columnUID;
    private readonly string _headerText;
    private readonly int _numberHeaderRows;
    /// <summary>
    /// Fixed at construction from the shared counter's value at that moment, so column positions
    /// depend on the order in which columns are constructed.
    /// </summary>
    private readonly int _startCol;
    private readonly int _numberCols;
    /// <summary>
    /// A header-only column draws a header that spans other columns but writes no content of its
    /// own.
    /// </summary>
    private readonly bool _isHeaderOnlyColumn;
    private readonly bool _wordWrapHeader;
    /// <summary>
    /// Only stored and exposed here; it is passed through from the constructor unchanged.
    /// </summary>
    private readonly int _afterHeaderRowDecrement;

    /// <summary>
    /// startCol is read as this column's position and then moved past it, so successive constructor
    /// calls tile columns left to right. For example, a counter at 0 with numberCols 3 leaves the
    /// column at 0 and returns 3. Header-only columns leave the counter alone, so the next column
    /// starts at the same position underneath the group header.
    /// </summary>
    internal TabularReportColumnBase(string columnUID, string headerText, int numberHeaderRows, ref int startCol, int numberCols, bool isHeaderOnlyColumn = false, bool wordWrapHeader = false, int afterHeaderRowDecrement = 0)
    {
      _columnUID = columnUID;
      _headerText = headerText;
      _numberHeaderRows = numberHeaderRows;
      _startCol = startCol;
      _numberCols = numberCols;
      _isHeaderOnlyColumn = isHeaderOnlyColumn;
      _wordWrapHeader = wordWrapHeader;
      _afterHeaderRowDecrement = afterHeaderRowDecrement;

      if (!_isHeaderOnlyColumn)
      {
        startCol += numberCols;
      }
    }

    internal string ColumnUID { get { return _columnUID; } }

    internal string HeaderText { get { return _headerText; } }

    internal int NumberHeaderRows { get { return _numberHeaderRows; } }

    internal int StartCol { get { return _startCol; } }

    internal int NumberCols { get { return _numberCols; } }

    /// <summary>
    /// Last sheet column covered, inclusive: StartCol 9 with NumberCols 2 gives EndCol 10.
    /// </summary>
    internal int EndCol { get { return _startCol + (_numberCols - 1); } }

    internal bool IsHeaderOnlyColumn { get { return _isHeaderOnlyColumn; } }

    internal bool WordWrapHeader { get { return _wordWrapHeader; } }

    internal int AfterHeaderRowDecrement { get { return _afterHeaderRowDecrement; } }
    
    /// <summary>
    /// Merges NumberHeaderRows rows downward from currentRow and NumberCols columns from StartCol.
    /// With currentRow 4 and 5 header rows, rows 4 to 8 are merged.
    /// </summary>
    internal void AddHeader(LEEP_APETabularReportBase parent, int currentRow)
    {
      parent.AddBoxedMergedColumn(currentRow, currentRow + (this.NumberHeaderRows - 1), this.StartCol, this.StartCol + (this.NumberCols - 1), this.WordWrapHeader, HeaderText);
    }

    /// <summary>
    /// Header-only columns are skipped here, so overrides of the hook never run for them.
    /// </summary>
    internal virtual void AddBranchLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, List<ILayerSet> layerModels, string branchName, string branchID)
    {
      if (!IsHeaderOnlyColumn)
      {
        OnAddBranchLevelColumnContent(parent, currentRow, layerModels, branchName, branchID);
      }
    }

    /// <summary>
    /// Default does nothing; only a column that shows per-branch data overrides it.
    /// </summary>
    internal virtual void OnAddBranchLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, List<ILayerSet> layerModels, string branchName, string branchID)
    {

    }

    /// <summary>
    /// Same header-only gate as the branch-level method, applied to per-section rows.
    /// </summary>
    internal virtual void AddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
    {
      if (!IsHeaderOnlyColumn)
      {
        OnAddSectionLevelColumnContent(parent, currentRow, helper, subReportID);
      }
    }

    protected virtual void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
    {

    }

    /// <summary>
    /// Keeps the part of a PCN string that starts at the first slash, slash included. For example,
    /// "52/R/B/W/T" returns "/R/B/W/T". If there is no slash, or the slash is the first character,
    /// the whole string comes back unchanged.
    /// </summary>
    protected string removePCNFromPCNString(string pcnString)
    {
      const char PCNseparator = '/';
      int slashPosition = pcnString.IndexOf(PCNseparator);
      if (slashPosition>0)
      {
        return pcnString.Substring(slashPosition);//as slash position is based on zero indexing, character position includes the slash in point of return
      }
      return pcnString;
    }


  }

  /// <summary>
  /// First column group: one merged cell per branch, spanning one row per layer model of that
  /// branch.
  /// </summary>
  internal class TabularReportBranchIDColumn: TabularReportColumnBase
  {
    private readonly bool _showBranchName;
    /// <summary>
    /// Holds its own copy of the width because the content method uses it directly instead of
    /// StartCol and EndCol.
    /// </summary>
    private readonly int _numberCols;

    internal TabularReportBranchIDColumn(string columnUID, ref int startCol, string title = "Pavement Facility", int numHeaderRows = 5, int numberCols = 3, bool showBranchName = true)
      :base(columnUID, title, numHeaderRows, ref startCol, numberCols, false,false,0)
    {
      _showBranchName = showBranchName;
      _numberCols = numberCols;
     }

    internal override void OnAddBranchLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, List<ILayerSet> layerModels, string branchName, string branchID)
    {
      // Always drawn from sheet column 0, not StartCol, so this column has to be built first with
      // the counter at 0. Its height is one row per layer model.
      parent.AddBoxedMergedColumn(currentRow, currentRow + (layerModels.Count - 1), 0, _numberCols - 1, false, _showBranchName ? branchName : branchID);
    }
  }

  internal class TabularReportSectionIDColumn: TabularReportColumnBase
  {
    internal TabularReportSectionIDColumn(string columnUID, ref int startCol, int numHeaderRows = 5, int numberCols = 1)
      : base(columnUID, "Section", numHeaderRows, ref startCol, numberCols, false,false,0)
    {
    }

    /// <summary>
    /// Looks the section ID up by the current layer model's unique ID and writes "-" when the map
    /// has no entry.
    /// </summary>
    protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
    {
      string sectionIDText;
      if (helper.LayerModelUIDToSectionID.ContainsKey(helper.LayerModel.UniqueID))
      {
        sectionIDText = helper.LayerModelUIDToSectionID[helper.LayerModel.UniqueID];
      }
      else
      {
        sectionIDText = "-";
      }
      parent.AddBoxedMergedColumn(currentRow, currentRow, this.StartCol, this.EndCol, false, sectionIDText);
    }
  }

  /// <summary>
  /// Report definition: names the two sub-reports and the sheet, decides when the thaw-weakened
  /// sub-report is shown, and builds the column list.
  /// </summary>
  internal class ReportMixedTrafficAGLPCNReport : LEEP_APETabularReportBase
  {
    /// <summary>
    /// These strings serve as sub-report IDs. Every content hook tests subReportID against
    /// _subReportNormal, so any other ID gets the frost values.
    /// </summary>
    public const string _subReportNormal = "Mixed Traffic AGL-PCN Report Normal Period";
    public const string _subReportFrost = "Mixed Traffic AGL-PCN Report Thaw-Weakened Period";

    /// <summary>
    /// Passes the report title, both sub-report IDs and the number 10 to the base constructor.
    /// </summary>
    internal ReportMixedTrafficAGLPCNReport(IOpenExcelReportData dataContext) :
      base(dataContext, "Mixed Traffic AGL-PCN Report", new List<string>() { _subReportNormal, _subReportFrost}, 10)
    {
    }

    /// <summary>
    /// The thaw-weakened sub-report is kept only when the project includes frost and the FDR shows
    /// evidence of frost. In every other case the normal sub-report is still kept.
    /// </summary>
    protected override bool RelevantForFrostState(bool projectIncludesFrost, bool fdrEvidenceOfFrost, string subReportID)
    {
      if (projectIncludesFrost && fdrEvidenceOfFrost)
      {
        //  We need both sub-reports
        return true;
      }

      //  We suppress the thaw-weakened sub-report
      if (subReportID==_subReportFrost)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Construction order fixes the layout. With the counter starting at 0: Pavement Facility 0–2,
    /// Section 3, Test Number 4–5, Aircraft 6, Weight 7, Passes 8, ACN 9–10, AGL 11, PCN 12–13, AC
    /// 14, PCC No Bond 15, PCC Partial Bond 16. The header-only "Design Aircraft" starts at 6 and
    /// spans 6–10, and the overlay header starts at 14 and spans 14–16. Their 2 header rows plus
    /// the 3 rows of the columns below add up to the 5 rows used by the full-height columns.
    /// </summary>
    protected override void OnFillReportColumns(List<TabularReportColumnBase> listToFill, bool englishUnitsSelected)
    {
      string lengthUnitText = englishUnitsSelected ? "ft" : "m";
      string weightUnitText = englishUnitsSelected ? "kips" : "tonnes";
     
      // Same unit text as the weight column.
      string aglUnitText = englishUnitsSelected ? "kips" : "tonnes";
      string overlayUnitText = englishUnitsSelected ? "in." : "mm";
      
      // Must start at 0 to line up with the branch column, which always draws from column 0.
      int startCol = 0;

      listToFill.Add(new TabularReportBranchIDColumn(ReportMixedTrafficAGLPCNReport.UIDs.PavementFacilityColumn, ref startCol, "Pavement Facility", 5, 3, true));
      listToFill.Add(new TabularReportSectionIDColumn(ReportMixedTrafficAGLPCNReport.UIDs.SectionIDColumn, ref startCol, 5, 1));
      listToFill.Add(new MixedTrafficTestNumberColumn(ref startCol, lengthUnitText));
      // Spans exactly the five sheet columns of Aircraft, Weight, Passes and ACN (ACN is two
      // wide), so adding or removing one of those columns means changing this width.
      listToFill.Add(new TabularReportColumnBase(ReportMixedTrafficAGLPCNReport.UIDs.AircraftHeaderColumn, "Design Aircraft", 2, ref startCol, 5, true));
      listToFill.Add(new MixedTrafficAircraftColumn(ref startCol));
      listToFill.Add(new MixedTrafficWeightColumn(ref startCol, weightUnitText));
      listToFill.Add(new MixedTrafficPassesColumn(ref startCol));
      listToFill.Add(new MixedTrafficACNColumn(ref startCol));
      listToFill.Add(new MixedTrafficAGLColumn(ref startCol,aglUnitText));
      listToFill.Add(new MixedTrafficPCNColumn(ref startCol));
      // Width 3 matches the three overlay columns built right after it. The embedded newline needs
      // word wrap, so wordWrapHeader is true.
      listToFill.Add(new TabularReportColumnBase(ReportMixedTrafficAGLPCNReport.UIDs.OverlayHeaderColumn, "Theoretical Overlay\nRequirements, " + overlayUnitText, 2, ref startCol, 3, true, true));
      listToFill.Add(new MixedTrafficACOverlayColumn(ref startCol));
      listToFill.Add(new MixedTrafficPCCNBOverlayColumn(ref startCol));
      listToFill.Add(new MixedTrafficPCCPBOverlayColumn(ref startCol));

    }

    protected override string ReportTitle
    {
      get { return "Mixed Traffic AGL-PCN Report"; }
    }

    protected override string ReportSheetName
    {
      get { return "AGL-PCN"; }
    }

   // =========================================
    #region "column positions"
    internal class MixedTrafficTestNumberColumn : TabularReportColumnBase
      {
        internal MixedTrafficTestNumberColumn(ref int startCol, string stationUnitText)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.TestNumberColumn, "Test Number\nor Station,\n" + stationUnitText, 5, ref startCol, 2,false,true)
        {
        }

        /// <summary>
        /// The FDR's location unique ID is the key into the section-properties map, and the cell
        /// shows "from-to". The cell stays empty when there is no FDR, when the ID is empty, or
        /// when the map has no entry for it.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          string currentTest;
          ILayerSet _layerModel = helper.LayerModel;
          if (_layerModel.FDR != null)
          {
            string locationUID = _layerModel.FDR.UID_LocationUniqueID;
            if (!string.IsNullOrEmpty(locationUID))
              {
                if (helper.SUIDToReportSectionProperties.ContainsKey(locationUID))
                {
                  TabularReportSectionProperties sectionProps = helper.SUIDToReportSectionProperties[locationUID];
                  currentTest = sectionProps.SectionFrom + "-" + sectionProps.SectionTo; //location is thusly encoded for station range...
                }
                else
                {
                  currentTest = "";
                }
              }
              else
              {
                currentTest = "";
              }
            }
          else
          {
            currentTest = "";
          }

          parent.AddBoxedMergedColumn(currentRow, currentRow, this.StartCol, this.EndCol, false, currentTest);
        }
      }

      internal class MixedTrafficAircraftColumn : TabularReportColumnBase
      {
        internal MixedTrafficAircraftColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.AircraftColumn, "Aircraft", 3, ref startCol, 1)
        {
        }

        /// <summary>
        /// Looks the vehicle up by the controlling result's vehicle UID and shows "Unknown" both
        /// when the UID is empty and when the lookup returns null.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          string vehicleName;
          string vehiclesUID = helper.ControllingResult.UID_Vehicle;
          if (!string.IsNullOrEmpty(vehiclesUID))
          {
            IVehicle foundVehicle = helper.DataContext.Vehicles.Item(vehiclesUID);
            //if we are unable to find the vehicle associated with a given result, report the name as unknown - else, use the vehicle name associated with the found vehicle 
            if (foundVehicle == null)
            {
              vehicleName = "Unknown";
            }
            else
            {
              vehicleName = foundVehicle.Name;
            }
          }
          else
          {
            vehicleName = "Unknown";
          }
          parent.AddBoxedMergedColumn(currentRow, currentRow, this.StartCol, this.EndCol, false, vehicleName);
        }
      }

      internal class MixedTrafficWeightColumn : TabularReportColumnBase
      {
        internal MixedTrafficWeightColumn(ref int startCol, string weightUnitText)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.WeightColumn, "Weight,\n" + weightUnitText, 3, ref startCol, 1, false,true)
        {
        }

        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          IAmALEEP_or_APE_Result result = helper.ControllingResult;
          // The stored load is divided by 1000 to match the header units: 150000 becomes 150,
          // shown without decimals. The unit choice is read from DataContext, while the header
          // text was chosen from the flag passed to OnFillReportColumns, so both have to agree.
          double exportValue = helper.DataContext.EnglishUnitsSelected ? result.engEvaluationLoad / 1000.0 : result.EvaluationLoad / 1000.0;
          parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, exportValue, "N0", "N0", false);
          
        }
      }

      internal class MixedTrafficPassesColumn : TabularReportColumnBase
      {
        internal MixedTrafficPassesColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.PassesColumn, "Passes", 3, ref startCol, 1)
        {
        }

        /// <summary>
        /// Normal sub-report uses evaluation passes; any other sub-report ID uses the frost passes.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          if (subReportID == _subReportNormal)
          {
            parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, helper.ControllingResult.EvaluationPasses, "N0", "N0", false);
          }
          else
          {
            parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, helper.ControllingResult.FrostEvaluationPasses, "N0", "N0", false);
          }
        }
      }

      internal class MixedTrafficACNColumn : TabularReportColumnBase
      {
        internal MixedTrafficACNColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.ACNColumn, "ACN", 3, ref startCol, 2,false,false,2)
        {
        }

        /// <summary>
        /// ACN below 10 is shown with one decimal, otherwise as a whole number: 7.46 gives "7.5"
        /// and 42.6 gives "43". The PCN code suffix of the matching period is then appended, so ACN
        /// 42.6 with PCN string "52/R/B/W/T" shows "43/R/B/W/T".
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          IAmALEEP_or_APE_Result result = helper.ControllingResult;
          string acnText = (result.ACN < 10.0) ? result.ACN.ToString("F1") : result.ACN.ToString("F0");
          string pcnText = (subReportID == _subReportNormal) ?  result.PCNString : result.Frost_PCNString;

          parent.AddBoxedMergedColumn(currentRow, currentRow, this.StartCol, this.EndCol, false, acnText + removePCNFromPCNString(pcnText));
        }
      }

      internal class MixedTrafficAGLColumn : TabularReportColumnBase
      {
        internal MixedTrafficAGLColumn(ref int startCol, string aglUnitText)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.AGLColumn, "Allowable\nGross\nLoad,\n" + aglUnitText, 5, ref startCol, 1,false,true)
        {
        }

        /// <summary>
        /// Picks the normal or frost AGL by sub-report and divides by 1000 for display, so 200000
        /// is shown as 200.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          double exportValue = (subReportID == _subReportNormal) ? helper.ControllingResult.uAGL / 1000.0 : helper.ControllingResult.uFrost_AGL / 1000.0;
          parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, exportValue, "N0", "N0", false);
        }
      }

      internal class MixedTrafficPCNColumn : TabularReportColumnBase
      {
        internal MixedTrafficPCNColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.PCNColumn, "PCN", 5, ref startCol, 2)
        {
        }

        /// <summary>
        /// Decimal places follow the ACN, not the PCN: with ACN 8 and PCN 12.34 the text is "12.3",
        /// and with ACN 40 it would be "12". The code suffix comes from the PCN string of the same
        /// period.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          double pcn = (subReportID == _subReportNormal) ? helper.ControllingResult.PCN : helper.ControllingResult.Frost_PCN;
          string pcnText = (helper.ControllingResult.ACN < 10.0) ? pcn.ToString("F1") : pcn.ToString("F0");
          string pcnCodeText = (subReportID == _subReportNormal) ? removePCNFromPCNString(helper.ControllingResult.PCNString) : removePCNFromPCNString(helper.ControllingResult.Frost_PCNString);

          parent.AddBoxedMergedColumn(currentRow, currentRow, this.StartCol, this.EndCol, false, pcnText + pcnCodeText);
        }
      }

      /// <summary>
      /// Shared logic for the three overlay columns. A subclass says whether its overlay type
      /// applies to the current layer model, and OverlayColumnValue returns 0.0 whenever a value
      /// should not be shown.
      /// </summary>
      internal abstract class MixedTrafficOverlayColumnBase : TabularReportColumnBase
      {
        protected abstract bool AppliesToCurrentLayerModel(LEEP_APETabularReportHelperBase helper);

        internal MixedTrafficOverlayColumnBase(string columnUID, string headerText, int numberHeaderRows, ref int startCol, int numberCols, bool isHeaderOnlyColumn = false, bool wordWrapHeader = false, int afterHeaderRowDecrement = 0)
          : base(columnUID, headerText, numberHeaderRows, ref startCol, numberCols, isHeaderOnlyColumn, wordWrapHeader, afterHeaderRowDecrement)
        {
        }

        /// <summary>
        /// The pcn &gt; 0 test keeps the ratio from dividing by zero. The ratio is rounded to one
        /// decimal before the comparison. For example, ACN 56 with PCN 50 gives 1.12, which rounds
        /// to 1.1 and is not above 1.1, while ACN 58 gives 1.16, which rounds to 1.2 and qualifies.
        /// </summary>
        private bool overlaysAreRelevant(LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          IAmALEEP_or_APE_Result result = helper.ControllingResult;
          double pcn = (subReportID == _subReportNormal) ? result.PCN : result.Frost_PCN;
          return (pcn > 0.0) && (Math.Round(result.ACN / pcn, 1) > 1.1);
        }

        /// <summary>
        /// A value is returned only when all three conditions hold; otherwise it is 0.0. Only the
        /// English-unit value is compared with 9999.0, and that test also suppresses the metric
        /// value.
        /// </summary>
        protected double OverlayColumnValue(LEEP_APETabularReportHelperBase helper, string subReportID, double engOverlayValue, double overlayValue)
        {
          if (overlaysAreRelevant(helper, subReportID) && AppliesToCurrentLayerModel(helper) && (engOverlayValue != 9999.0))
          {
            return helper.DataContext.EnglishUnitsSelected ? engOverlayValue : overlayValue;
          }

          return 0.0;
        }
      }

      internal class MixedTrafficACOverlayColumn : MixedTrafficOverlayColumnBase
      {
        internal MixedTrafficACOverlayColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.ACOveralyColumn, "AC", 3, ref startCol, 1)
        {
        }

        /// <summary>
        /// The AC overlay applies only to layer models that are not rigid; the two PCC overlays
        /// apply to every layer model.
        /// </summary>
        protected override bool AppliesToCurrentLayerModel(LEEP_APETabularReportHelperBase helper)
        {
          return !helper.LayerModel.IsRigid;
        }

        /// <summary>
        /// Passes the normal or frost pair of English and metric AC overlay values, so the base
        /// picks the unit and applies the relevance tests.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          double exportValue = 0.0;
          if (subReportID == _subReportNormal)
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engAC_Overlay, helper.ControllingResult.AC_Overlay);
          }
          else
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engFrost_AC_Overlay, helper.ControllingResult.Frost_AC_Overlay);
          }

          parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, exportValue,  "N1", "N0", true);
        }
      }

      internal class MixedTrafficPCCNBOverlayColumn : MixedTrafficOverlayColumnBase
      {
        internal MixedTrafficPCCNBOverlayColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.PCCNBOverlayColumn, "PCC\nNo\nBond", 3, ref startCol, 1, false, true)
        {
        }

        protected override bool AppliesToCurrentLayerModel(LEEP_APETabularReportHelperBase helper)
        {
          return true;
        }

        /// <summary>
        /// Same pattern as the AC column, using the unbonded PCC overlay fields of the matching
        /// period.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          double exportValue = 0.0;
          if (subReportID == _subReportNormal)
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engPCC_Unbonded_Overlay, helper.ControllingResult.PCC_Unbonded_Overlay);
          }
          else
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engFrost_PCC_Unbonded_Overlay, helper.ControllingResult.Frost_PCC_Unbonded_Overlay);
          }

          parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, exportValue, "N1", "N0", true);
        }
      }

      internal class MixedTrafficPCCPBOverlayColumn : MixedTrafficOverlayColumnBase
      {
        internal MixedTrafficPCCPBOverlayColumn(ref int startCol)
        : base(ReportMixedTrafficAGLPCNReport.UIDs.PCCPBOverlayColumn, "PCC\nPartial\nBond", 3, ref startCol, 1, false, true,2)
        {
        }

        protected override bool AppliesToCurrentLayerModel(LEEP_APETabularReportHelperBase helper)
        {
          return true;
        }

        /// <summary>
        /// Same pattern, using the partially bonded PCC overlay fields of the matching period.
        /// </summary>
        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
          double exportValue = 0.0;
          if (subReportID == _subReportNormal)
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engPCC_Partially_Bonded_Overlay, helper.ControllingResult.PCC_Partially_Bonded_Overlay);
          }
          else
          {
            exportValue = OverlayColumnValue(helper, subReportID, helper.ControllingResult.engFrost_PCC_Partially_Bonded_Overlay, helper.ControllingResult.Frost_PCC_Partially_Bonded_Overlay);
            
          }

          parent.AddBoxedMergedNumericColumn(currentRow, currentRow, this.StartCol, this.EndCol, exportValue, "N1", "N0", true);
        }
      }
    #endregion

    /// <summary>
    /// Column identifiers handed to each column's constructor and exposed through ColumnUID. Each
    /// entry is a distinct string.
    /// </summary>
    internal static class UIDs
    {
      internal const string PavementFacilityColumn = "PavementFacility";
      internal const string SectionIDColumn = "SectionID";
      internal const string TestNumberColumn = "TestNumber";
      internal const string AircraftHeaderColumn = "AircraftHeader";
      internal const string AircraftColumn = "Aircraft";
      internal const string WeightColumn = "Weight";
      internal const string PassesColumn = "Passes";
      internal const string ACNColumn = "ACN";
      internal const string AGLColumn = "AGL";
      internal const string PCNColumn = "PCN";
      internal const string OverlayHeaderColumn = "OverlayHeader";
      internal const string ACOveralyColumn = "ACOverlay";
      internal const string PCCNBOverlayColumn = "PCCNBOverlay";
      internal const string PCCPBOverlayColumn = "PCCPBOverlay";
    }
  }
}
