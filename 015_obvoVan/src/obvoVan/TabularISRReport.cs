/*
 * Builds the ISR tabular report sheet. For each section it shows the branch and section IDs, the
 * PCI, the controlling ACN/PCN ratio, a Red/Amber/Green combined rating and an X under one of four
 * work categories. OnFillReportColumns lays the columns out by passing one shared startCol by
 * reference through every column constructor, and GenerateHeader walks the same column list to
 * draw the header rows. The four work-category columns share one ISRReportWorkColumnHelper, which
 * classifies each section once and caches the result, so those columns agree on every row.
 */
using Microsoft.VisualBasic.CompilerServices;
using pc07.DS;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Runtime;

namespace obvoVan;

internal class TabularISRReport : LEEP_APETabularReportBase
{
    /// <summary>
    /// The classifier in ISRReportWorkColumnHelper assigns only the first four values and never
    /// assigns None.
    /// </summary>
    internal enum ISRWorkCategories
    {
        DoNothing,
        LocalizedMR,
        MajorMR,
        Reconstruction,
        None
    }

    /// <summary>
    /// These strings are repeated as literal column IDs in the constructors below, so a rename has
    /// to change both places.
    /// </summary>
    internal static class UIDs
    {
        internal const string BranchIDColumn = "BranchID";
        internal const string SectionIDColumn = "SectionID";
        internal const string ISRHeaderColumn = "ISRHeader";
        internal const string WorkClassificationHeaderColumn = "WorkClassification";
        internal const string PCIColumn = "PCI";
        internal const string ACNPCNRatioColumn = "ACNOverPCN";
        internal const string CombinedRatingColumn = "CombinedRating";
        internal const string WorkDoNothingColumn = "DoNothing";
        internal const string WorkLocalizedMRColumn = "LocalizedMR";
        internal const string WorkMajorMRColumn = "MajorMR";
        internal const string WorkReconColumn = "Reconstruction";
    }

    internal sealed class ISRPCIColumn : TabularReportColumnBase
    {
        internal ISRPCIColumn(ref int startCol)
            : base("PCI", "PCI", 2, ref startCol, 1, false, false, 0)
        {
        }

        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
            // The explicit cast throws InvalidCastException if the layer model does not implement
            // IHaveAnFDR. "N0" shows the PCI without decimals.
            parent.AddBoxedMergedNumericColumn(currentRow, currentRow, StartCol, EndCol, ((IHaveAnFDR)helper.LayerModel).FDR.PCI, "N0", "N0", false);
        }
    }

    internal sealed class ISRACNPCNRatioColumn : TabularReportColumnBase
    {
        internal ISRACNPCNRatioColumn(ref int startCol)
            : base("ACNOverPCN", "ACN/\nPCN", 2, ref startCol, 1, false, true, 0)
        {
        }

        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
            // A missing controlling result becomes -1, so it takes the same "-" branch as any
            // negative ratio.
            double num = helper.ControllingResult?.ACNPCN ?? (-1.0);
            if (num < 0.0)
            {
                parent.AddBoxedMergedColumn(currentRow, currentRow, StartCol, EndCol, wordWrap: false, "-");
            }
            else
            {
                // One decimal place is shown, so a ratio of 1.04 prints as "1.0".
                parent.AddBoxedMergedNumericColumn(currentRow, currentRow, StartCol, EndCol, num, "F1", "F1", true);
            }
        }
    }

    internal sealed class ISRCombinedRatingColumn : TabularReportColumnBase
    {
        internal ISRCombinedRatingColumn(ref int startCol)
            : base("CombinedRating", "Combined\nRating", 2, ref startCol, 1, false, true, 0)
        {
        }

        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
            // Both bands start at 3, which means "no rating". Lower bands are worse, so the
            // Math.Min below picks the worse of the two.
            int num = 3;
            int num2 = 3;
            double pCI = ((IHaveAnFDR)helper.LayerModel).FDR.PCI;
            double num3 = helper.ControllingResult?.ACNPCN ?? (-1.0);
            // PCI bands are above 70 giving 2, above 55 up to 70 giving 1, and above 0 up to 55
            // giving 0. A PCI at or below 0 keeps band 3.
            if (pCI > 70.0)
            {
                num = 2;
            }
            else if (pCI > 55.0)
            {
                num = 1;
            }
            else if (pCI > 0.0)
            {
                num = 0;
            }

            // Ratio bands are negative (missing) giving 3, up to 1.1 giving 2, up to 1.4 giving 1,
            // and above 1.4 giving 0. A NaN ratio fails every test and stays at 3.
            if (num3 < 0.0)
            {
                num2 = 3;
            }
            else if (num3 <= 1.1)
            {
                num2 = 2;
            }
            else if (num3 <= 1.4)
            {
                num2 = 1;
            }
            else if (num3 > 1.4)
            {
                num2 = 0;
            }

            // The worse band decides. For example, PCI 80 (band 2) with ratio 1.3 (band 1) gives
            // Amber. If one side is 3, the other side decides alone, and if both are 3 the cell
            // shows "-".
            string text = Math.Min(num, num2) switch
            {
                0 => "Red",
                1 => "Amber",
                2 => "Green",
                _ => "-",
            };
            parent.AddBoxedMergedColumn(currentRow, currentRow, StartCol, EndCol, wordWrap: false, text);
        }
    }

    internal sealed class ISRReportWorkColumnHelper
    {
        /// <summary>
        /// Keyed by the layer model's UniqueID. The ContainsKey check keeps Add from throwing on a
        /// repeat visit, and entries last as long as this helper instance.
        /// </summary>
        private Dictionary<string, ISRWorkCategories> _calculatedValues = new Dictionary<string, ISRWorkCategories>();

        internal ISRWorkCategories WorkCategoryFor(LEEP_APETabularReportHelperBase helper)
        {
            if (!_calculatedValues.ContainsKey(((IHaveIdentity)helper.LayerModel).UniqueID))
            {
                double pCI = ((IHaveAnFDR)helper.LayerModel).FDR.PCI;

                // PCI thresholds are applied in order. For example, PCI 25 gives Reconstruction,
                // 30 gives MajorMR, and 41 falls through to the distress check, which picks
                // LocalizedMR or DoNothing.
                if (pCI <= 25.0)
                    _calculatedValues.Add(((IHaveIdentity)helper.LayerModel).UniqueID, ISRWorkCategories.Reconstruction);
                else if (pCI > 25.0 && pCI <= 40.0)
                    _calculatedValues.Add(((IHaveIdentity)helper.LayerModel).UniqueID, ISRWorkCategories.MajorMR);
                else if (helper.SectionHasMediumOrHighSeverityDistresses())
                    _calculatedValues.Add(((IHaveIdentity)helper.LayerModel).UniqueID, ISRWorkCategories.LocalizedMR);
                else
                    _calculatedValues.Add(((IHaveIdentity)helper.LayerModel).UniqueID, ISRWorkCategories.DoNothing);
            }

            // Because the dictionary holds one category per section, each section returns the same
            // value to all four work columns, so exactly one of them shows an X.
            return _calculatedValues[((IHaveIdentity)helper.LayerModel).UniqueID];
        }
    }

    /// <summary>
    /// The base class for the four work-category columns. Each subclass supplies only the category
    /// test, and this class writes "X" or an empty cell.
    /// </summary>
    internal abstract class ISRReportWorkCategoryColumnBase : TabularReportColumnBase
    {
        private readonly ISRReportWorkColumnHelper _workHelper;

        protected abstract bool OnGetMatchesWorkCategory(LEEP_APETabularReportHelperBase helper, ISRReportWorkColumnHelper workHelper);

        protected ISRReportWorkCategoryColumnBase(string columnUID, string headerText, ref int startCol, ISRReportWorkColumnHelper workHelper)
             : base(columnUID, headerText, 2, ref startCol, 2, false, true, 0)
        {
            _workHelper = workHelper;
        }

        protected override void OnAddSectionLevelColumnContent(LEEP_APETabularReportBase parent, int currentRow, LEEP_APETabularReportHelperBase helper, string subReportID)
        {
            // An empty string still draws the boxed cell, so non-matching work columns stay
            // bordered.
            string text = (OnGetMatchesWorkCategory(helper, _workHelper) ? "X" : "");
            parent.AddBoxedMergedColumn(currentRow, currentRow, StartCol, EndCol, wordWrap: false, text);
        }
    }

    internal sealed class ISRReportDoNothingWorkCategoryColumn : ISRReportWorkCategoryColumnBase
    {
        internal ISRReportDoNothingWorkCategoryColumn(ref int startCol, ISRReportWorkColumnHelper workHelper)
             : base("DoNothing", "Do Nothing", ref startCol, workHelper)
        {
        }

        protected override bool OnGetMatchesWorkCategory(LEEP_APETabularReportHelperBase helper, ISRReportWorkColumnHelper workHelper)
            => workHelper.WorkCategoryFor(helper) == ISRWorkCategories.DoNothing;
    }

    internal sealed class ISRReportLocalizedWorkCategoryColumn : ISRReportWorkCategoryColumnBase
    {
        internal ISRReportLocalizedWorkCategoryColumn(ref int startCol, ISRReportWorkColumnHelper workHelper)
             : base("LocalizedMR", "Localized M&R", ref startCol, workHelper)
        {
        }

        protected override bool OnGetMatchesWorkCategory(LEEP_APETabularReportHelperBase helper, ISRReportWorkColumnHelper workHelper)
            => workHelper.WorkCategoryFor(helper) == ISRWorkCategories.LocalizedMR;
    }

    internal sealed class ISRReportMajorWorkCategoryColumn : ISRReportWorkCategoryColumnBase
    {
        internal ISRReportMajorWorkCategoryColumn(ref int startCol, ISRReportWorkColumnHelper workHelper)
             : base("MajorMR", "Major M&R", ref startCol, workHelper)
        {
        }

        protected override bool OnGetMatchesWorkCategory(LEEP_APETabularReportHelperBase helper, ISRReportWorkColumnHelper workHelper)
            => workHelper.WorkCategoryFor(helper) == ISRWorkCategories.MajorMR;
    }

    internal sealed class ISRReportReconWorkCategoryColumn : ISRReportWorkCategoryColumnBase
    {
        internal ISRReportReconWorkCategoryColumn(ref int startCol, ISRReportWorkColumnHelper workHelper)
             : base("Reconstruction", "Reconstruction", ref startCol, workHelper)
        {
        }

        protected override bool OnGetMatchesWorkCategory(LEEP_APETabularReportHelperBase helper, ISRReportWorkColumnHelper workHelper)
            => workHelper.WorkCategoryFor(helper) == ISRWorkCategories.Reconstruction;
    }

    internal TabularISRReport(IOpenExcelReportData dataContext)
         : base(dataContext, "ISR Report", new List<string>(), 10)
    {
    }

    /// <summary>
    /// The report is relevant unless the project includes frost and the FDR also shows frost
    /// evidence. Both operands are plain bools, so the non-short-circuit &amp; gives the same
    /// result as &amp;&amp;.
    /// </summary>
    protected override bool RelevantForFrostState(bool projectIncludesFrost, bool fdrEvidenceOfFrost, string subReportID) => !(projectIncludesFrost & fdrEvidenceOfFrost);

    protected override string ReportTitle => "ISR Report";

    protected override string ReportSheetName => "ISR";

    protected override void OnFillReportColumns(List<TabularReportColumnBase> listToFill, bool englishUnitsSelected)
    {
        // Each column constructor takes startCol by reference, so the order of the Add calls sets
        // the left-to-right order of the columns.
        int startCol = 0;
        listToFill.Add(new TabularReportBranchIDColumn("BranchID", ref startCol, "Branch", 3, 1, false));
        listToFill.Add(new TabularReportSectionIDColumn("SectionID", ref startCol, 3, 1));
        listToFill.Add(new TabularReportColumnBase("ISRHeader", "ISR", 1, ref startCol, 3, true, false, 1));
        // Shifting startCol forward by 3 places the Work Classification header three columns
        // further right than the next data column would start.
        startCol += 3;
        listToFill.Add(new TabularReportColumnBase("WorkClassification", "Work Classification", 1, ref startCol, 8, true, false, 0));
        // Undoing the shift puts PCI, ACN/PCN and Combined Rating back where they would start
        // without the Work Classification header.
        startCol -= 3;
        listToFill.Add(new ISRPCIColumn(ref startCol));
        listToFill.Add(new ISRACNPCNRatioColumn(ref startCol));
        listToFill.Add(new ISRCombinedRatingColumn(ref startCol));
        // One helper instance is shared by the four work columns, so they all read the same cache.
        ISRReportWorkColumnHelper workHelper = new ISRReportWorkColumnHelper();
        listToFill.Add(new ISRReportDoNothingWorkCategoryColumn(ref startCol, workHelper));
        listToFill.Add(new ISRReportLocalizedWorkCategoryColumn(ref startCol, workHelper));
        listToFill.Add(new ISRReportMajorWorkCategoryColumn(ref startCol, workHelper));
        listToFill.Add(new ISRReportReconWorkCategoryColumn(ref startCol, workHelper));
    }

    protected override void GenerateHeader(IAmDaldaraDataContext dataContext, DateTime projectDate, ref int currentRow)
    {
        // The evaluation report header is written first, and the column headers follow on the row
        // it leaves in currentRow.
        GenerateEvaluationReportHeader(dataContext, ReportTitle, "Inspection Date: " + projectDate.ToShortDateString(), 13, ref currentRow);
        // Tracks the largest NumberHeaderRows among the columns, which decides how far the row
        // moves once the loop ends.
        int num = 0;
        foreach (TabularReportColumnBase columnDefinition in ColumnDefinitions)
        {
            if (columnDefinition.NumberHeaderRows > num)
            {
                num = columnDefinition.NumberHeaderRows;
            }
            columnDefinition.AddHeader(this, currentRow);
            // A header-only column moves currentRow down by its header rows, so the headers drawn
            // after it sit beneath it.
            if (columnDefinition.IsHeaderOnlyColumn)
            {
                currentRow += columnDefinition.NumberHeaderRows;
            }
            // AfterHeaderRowDecrement moves currentRow back up, so later columns can start their
            // headers on an earlier row.
            currentRow -= columnDefinition.AfterHeaderRowDecrement;
        }
        // Advances by one less than the tallest header. For example, a tallest column with 2
        // header rows moves currentRow down by 1.
        currentRow += num - 1;
    }
}
