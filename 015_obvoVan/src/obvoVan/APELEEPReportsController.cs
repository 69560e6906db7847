/*
 * Drives the report screen for the APE and LEEP evaluations: it keeps one lazily built list of
 * report definitions, turns them into selectable list entries and, when an entry is chosen, finds
 * its definition and runs it. Entries for subreports carry a UID of the form
 * ReportName||SubreportName, which RunReport and SubreportID split again at the first "||". Report
 * generation runs on a worker thread behind a progress form, and the workbook is saved and opened
 * only after generation completes. The last chosen project is kept in the SMS store under the key
 * LastRepProj.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Forms;
using SMS04AddIn;
using SMS04AddIn.ORMapping;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using peldeNia;
using pc07;
using pc07.DS;



namespace obvoVan
{
    /// <summary>
    /// Contains logic for APE, LEEP.
    /// </summary>
    internal class APELEEPReportsController : EvaluationReports_ControllerBase
    {

        /// <summary>
        /// Cache behind reportDefinitions; null until the first read, then reused for the
        /// controller's lifetime.
        /// </summary>
        IList<IAmAPCaseEvaluationReport> _reportDefinitions;

        internal APELEEPReportsController()
        {
        }

        protected override bool AllowUnsurfaced
        {
            get { return true;}
        }
        protected override Evaluation_Test_Types testType
        {
            get { return Evaluation_Test_Types.NONE; }
        }

        /// <summary>
        /// These four overrides do nothing in this controller.
        /// </summary>
        public override void KValueInformation()
        {
        }

        public override void OverlayCalcRigidPavementInformation()
        {
        }

        public override void ReloadLayers()
        {
        }

        public override void RigidCriteriaInformation()
        {
        }

        protected override bool AllowEmptySectionSelection
        {
            get
            {
                return true;
            }
        }

        private IList<IAmAPCaseEvaluationReport> reportDefinitions
        {

            get
            {
                // Built once: the binding is fetched a single time and shared by the first seven
                // reports, while the ISM and DCP test reports are constructed without it. List
                // order also decides which definition ReportDefinition matches first.
                if (_reportDefinitions == null)
                {
                    IOpenExcelReportData dataBinding = GetBinding<ReportsFormHelper>();

                    _reportDefinitions = new List<IAmAPCaseEvaluationReport> {
                        new ReportEvaluationChecklist(dataBinding),
                        new ReportEvaluationResults(dataBinding),
                        new ReportMixedTrafficAGLPCNReport(dataBinding),
                        new TabularISRReport(dataBinding),
                        new Reports_PCN(dataBinding),
                        new Reports_14Groups(dataBinding),
                        new Reports_NDT(dataBinding),
                        new ISMReport(),
                        new DCPTestReport(),
                    };
                }

                return _reportDefinitions;
            }
        }

        internal string ReportFormLastSelectedEvaluationUID
        {
            get
            {
                return DataContext.SMS["LastRepProj"];
            }
        }
        internal void SaveReportFormLastSelectedEvaluation()
        {
            // A null or empty ProjectUID leaves the stored value unchanged rather than clearing
            // it.
            if (!String.IsNullOrEmpty(this.ProjectUID))
            {
                DataContext.SMS["LastRepProj"] = this.ProjectUID;
            }
        }
        public List<ListItem> ReportSelectionList
        {
            get
            {
                List<ListItem> list = new List<ListItem>();
                
                foreach (var reportDef in reportDefinitions)
                {
                    // A report with subreports contributes one entry per subreport and none for
                    // itself; for report R with subreports A and B the entries carry R||A and R||B
                    // as their first argument and A and B as their second.
                    if (reportDef.SubReportNames.Count > 0)
                    {
                        foreach (var subeReportName in reportDef.SubReportNames)
                        {
                            list.Add(new ListItem(reportDef.ReportName + "||" + subeReportName, subeReportName, ""));
                        }
                    }
                    else
                    {
                        list.Add(new ListItem(reportDef.ReportName, reportDef.ReportName, ""));
                    }
                }

                return list;
            }
        }
        
        internal IAmAPCaseEvaluationReport ReportDefinition(string reportNameOrUID)
        {
            IAmAPCaseEvaluationReport ret = null;

            foreach (var reportDef in reportDefinitions)
            {
                // Prefix match, so a full subreport UID such as R||A also resolves to R; the first
                // definition in list order whose name starts the string wins, and null is returned
                // when none does.
                if (reportNameOrUID.IndexOf(reportDef.ReportName) == 0)
                {
                    ret = reportDef;
                    break;
                }
            }

            return ret;
        }

        internal string SubreportID(string reportUID)
        {

            // Subreport UIDs are in the format: {Full Report Name}||{Subreport Name}
            int pos = reportUID.IndexOf("||");

            // Example: R||A gives pos 1 and returns A; a UID without the separator yields an empty
            // string.
            if (pos == -1)
            {
                return "";
            }
            else
            {
                return reportUID.Substring(pos + 2);
            }
        }

        internal async Task RunReport(Form frm, string reportUID, IAmAPCaseEvaluationReport.ReportInput input)
        {
            
            var subReportName = "";
            string reportName;
             
            // Splits at the first separator, so R||A becomes reportName R and subReportName A; a
            // plain name leaves subReportName empty, and that empty value is what GenerateReport
            // receives.
            if(reportUID.Contains("||"))
            {
                reportName = reportUID.Substring(0, reportUID.IndexOf("||"));
                subReportName = reportUID.Substring(reportUID.IndexOf("||") + 2);
            }
            else
            {
                reportName = reportUID;
            }

            var reportDef = ReportDefinition(reportName);

            // The progress form is disposed only after the worker task finishes, because the await
            // sits inside the using block.
            using (ProgressForAsync progress = new ProgressForAsync(frm, false))
            {
                await Task.Run(() => reportDef.GenerateReport(progress, this.DataContext, this.Project, input, subReportName));
            }

            // Runs after generation completes, passing the subreport name when there is one and
            // the report name otherwise.
            if (subReportName != "")
            {
                reportDef.SaveAndOpenReport(this.DataContext, subReportName);
            }else{
                reportDef.SaveAndOpenReport(this.DataContext, reportName);
            }

        }


        

    }
}
