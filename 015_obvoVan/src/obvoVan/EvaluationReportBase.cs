/*
 * Shared base for the evaluation Excel reports: it gives the IAmAPCaseEvaluationReport interface
 * the report name and sub-report list, and passes the relevance check and report generation on to
 * abstract members that each concrete report fills in. GenerateReport clears the workbook before
 * the subclass writes, so each run starts from an empty book. Subclasses use the helpers here to
 * write a three-row centred header, drive a percentage progress bar, list calculation messages and
 * map feature data records to branch names. The two progress helpers share fields, so
 * StartReportProgressBar must run before IncrementReportProgress.
 */
using C1.C1Excel;
using pc07;
using pc07.DS;
using pc07.UI.Common;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04.DW;
using System;
using System.Collections.Generic;
using System.Data;

namespace obvoVan {
    internal abstract class EvaluationReportBase : pcExcelReportBase, IAmAPCaseEvaluationReport {
        private String _reportName;
        private IList<String> _subReportNames;
        /// <summary>
        /// Set only through the Input setter, which accepts nothing but APE_LEEP_Input, so this
        /// field never holds another ReportInput type.
        /// </summary>
        private IAmAPCaseEvaluationReport.APE_LEEP_Input _input;

        /// <summary>
        /// Percentage added per IncrementReportProgress call, and the running total;
        /// StartReportProgressBar resets both.
        /// </summary>
        private Double _progressStepIncrement;
        private Double _progressCurrentStep;

        internal EvaluationReportBase(SMS04AddIn.UI.IOpenExcelReportData reportDataContext, String reportName, IList<String> subReportNames, Int32 reportHeaderHeightInRows = 2) : base(reportDataContext, reportHeaderHeightInRows, 2) {
            _reportName = reportName;
            _subReportNames = subReportNames;
        }

        String IAmAPCaseEvaluationReport.ReportName {
            get { return _reportName; }
        }

        IList<String> IAmAPCaseEvaluationReport.SubReportNames {
            get { return _subReportNames; }
        }

        Boolean IAmAPCaseEvaluationReport.LayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, String subReportID) {
            return OnLayerModelIsRelevantToMe(dataContext, project, layerModel, subReportID);
        }

        protected abstract Boolean OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, String subReportID);

        /// <summary>
        /// The workbook is cleared first so content from an earlier run does not remain in the new
        /// report.
        /// </summary>
        void IAmAPCaseEvaluationReport.GenerateReport(SMS04AddIn.UI.ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, String whichSubReport) {
            ClearBook();
            OnGenerateReport(progressIndicator, dataContext, project, input, whichSubReport);
        }
        protected abstract void OnGenerateReport(SMS04AddIn.UI.ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, String whichSubReport = "");

        void IAmAPCaseEvaluationReport.SaveAndOpenReport(IAmDaldaraDataContext dataContext, String reportFileName) {
            SaveFileDialog(reportFileName);
        }

        /// <summary>
        /// These members are re-exposed as internal because the nested section helpers read them
        /// through their owner reference.
        /// </summary>
        internal Boolean EnglishUnitsSelected {
            get {
                return base.EnglishUnitsSelected;
            }
        }
        internal XLStyle BorderStyle {
            get {
                return base.BorderStyle;
            }
        }
        internal XLStyle FilledHeaderStyle {
            get {
                return base.FilledHeaderStyle;
            }
        }

        public IAmAPCaseEvaluationReport.ReportInput Input {
            get {
                return _input;
            }
            // Any ReportInput that is not an APE_LEEP_Input, null included, throws
            // InvalidOperationException and leaves the previous value in place.
            set {
                IAmAPCaseEvaluationReport.APE_LEEP_Input inp =
                    value as IAmAPCaseEvaluationReport.APE_LEEP_Input;
                if (inp != null) {
                    _input = inp;
                }
                else {
                    throw new InvalidOperationException("Type of ReportInput is not compatible with this report type.");
                }
            }
        }

        /// <summary>
        /// Writes the title, the details and a version line into three consecutive rows. Each row
        /// is merged from column 0 to reportWidthColumns - 1, uses the filled header style and is
        /// centred. currentRow ends three rows lower, so 0 becomes 3.
        /// </summary>
        protected internal void GenerateEvaluationReportHeader(IAmDaldaraDataContext dataContext, String reportTitle, String reportDetails, Int32 reportWidthColumns, ref Int32 currentRow) {
            CurrentSheet[currentRow, 0].Value = reportTitle;
            var range = new XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1);
            CurrentSheet.MergedCells.Add(range);
            range.Style = FilledHeaderStyle;
            range.Style.AlignHorz = XLAlignHorzEnum.Center;
            currentRow++;

            CurrentSheet[currentRow, 0].Value = reportDetails;
            range = new XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1);
            CurrentSheet.MergedCells.Add(range);
            range.Style = FilledHeaderStyle;
            range.Style.AlignHorz = XLAlignHorzEnum.Center;
            currentRow++;

            CurrentSheet[currentRow, 0].Value = "PCASE " + dataContext.PCASEVersion;
            range = new XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1);
            CurrentSheet.MergedCells.Add(range);
            range.Style = FilledHeaderStyle;
            range.Style.AlignHorz = XLAlignHorzEnum.Center;
            currentRow++;
        }

        /// <summary>
        /// Resets the bar to 0 with an empty label, then spreads 100 percent over totalItems steps.
        /// Zero items falls back to 100 steps of 1 percent, which avoids a division by zero; with 8
        /// items each step adds 12.5.
        /// </summary>
        protected internal void StartReportProgressBar(SMS04AddIn.UI.ProgressForAsync progressIndicator, Int32 totalItems) {
            progressIndicator.Report(new Tuple<String, Int32>("", 0));
            if (totalItems == 0) {
                totalItems = 100;
            }
            _progressStepIncrement = 100.0 / totalItems;
            _progressCurrentStep = 0.0;
        }

        protected internal void IncrementReportProgress(SMS04AddIn.UI.ProgressForAsync progressIndicator, String itemToDisplay) {
            _progressCurrentStep += _progressStepIncrement;
            // The running total is truncated when cast to Int32: after three of eight steps it is
            // 37.5, and 37 is reported.
            progressIndicator.Report(new Tuple<String, Int32>(itemToDisplay, (Int32)(_progressCurrentStep)));
        }

        /// <summary>
        /// Messages start at column 1 under the title "Result Messages"; startRow moves only when
        /// the layer model has messages.
        /// </summary>
        protected internal void AddEvaluationResultMessages(ref Int32 startRow, ILayerSet layerModel) {
            AddCalculationMessages(ref startRow, 1, "Result Messages", layerModel);
        }

        /// <summary>
        /// Maps each feature data record UID to the name of the branch its section belongs to, for
        /// the LEEP evaluations of this project. Single quotes in the project UID are doubled
        /// inside the SQL literal, and a null UID is matched as an empty string.
        /// </summary>
        internal static Dictionary<String, String> FDRUIDToBranchNameMapping(IAmDaldaraDataContext dataContext, IAmDaldaraProject project) {
            String sqlCmd = "SELECT FeatureDataRecords.[UID_FDRUniqueID], [Branch].[Name] ";
            sqlCmd += "FROM((PCProjects INNER JOIN Evaluation ON PCProjects.[UID_ProjectUniqueID] = Evaluation.[UID_EvaluationProject]) INNER JOIN FeatureDataRecords ON Evaluation.[UID_EvaluationFDR] = FeatureDataRecords.[UID_FDRUniqueID]) INNER JOIN(Branch INNER JOIN [Section] ON [Branch].[UID_BUniqueID] = [Section].[UID_SBUniqueID]) ON FeatureDataRecords.[UID_LocationUniqueID] = [Section].[UID_SUniqueID] ";
            sqlCmd += "WHERE(((PCProjects.[UID_ProjectUniqueID]) = '" + (project.UniqueID ?? "").Replace("'", "''") + "') AND((Evaluation.[SYS_EvaluationType]) = 'LEEP'))";
            DataSet ds = dataContext.OpenDataset(sqlCmd);
            Dictionary<String, String> FDRUIDToBranchName = new Dictionary<String, String>();
            // If no result table comes back, the empty dictionary is returned.
            if (ds.Tables.Count > 0) {
                foreach (DataRow dr in ds.Tables[0].Rows) {
                    String FDRUID = AllowNull.StringValue(dr["UID_FDRUniqueID"]);
                    String BranchName = AllowNull.StringValue(dr["Name"]);
                    // A record joined to several rows keeps the first branch name returned; later
                    // rows for it are ignored instead of throwing.
                    if (!FDRUIDToBranchName.ContainsKey(FDRUID)) {
                        FDRUIDToBranchName.Add(FDRUID, BranchName);
                    }
                }
            }
            return FDRUIDToBranchName;
        }
    }
}
