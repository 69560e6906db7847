/*
 * Produces the "DCP Data" evaluation report from a set of DCP tests. GenerateReport must run
 * before SaveAndOpenReport. GenerateReport builds the flex-report data from the tests in its input
 * argument and records the unit setting. SaveAndOpenReport then shows that data in a viewer. The
 * report has no sub-reports and applies only to LEEP layer sets that carry NDT data.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SMS04AddIn.UI;
using pc07;
using pc07.DS;
using pcToolsCore;

namespace obvoVan
{
    class DCPTestReport : IAmAPCaseEvaluationReport
    {
        private bool _englishUnits;

        private IAmAPCaseEvaluationReport.DCPTestInput _input;

        internal DCPTestReport()
        {
        }

        #region IAmAPCaseEvaluationReport Members

        string IAmAPCaseEvaluationReport.ReportName
        {
            get { return "DCP Data"; }
        }

        IList<string> IAmAPCaseEvaluationReport.SubReportNames
        {
            get { return new List<string>(); }
        }

        /// <summary>
        /// Any input that is not a DCPTestInput raises an InvalidCastException. The tests are read
        /// from this argument, not from the Input property.
        /// </summary>
        void IAmAPCaseEvaluationReport.GenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport)
        {
            if (input is IAmAPCaseEvaluationReport.DCPTestInput)
            {
                IEnumerable<IAmADCPTest> testsList = (input as IAmAPCaseEvaluationReport.DCPTestInput).DCPTests;

                    _reportData = new DCP_DCPTestFlexReport(
                        ((IHaveProjectProperties)project).ProjectName,
                        dataContext.EnglishUnitsSelected,
                        project as IHaveProjectProperties,
                        testsList);
                // Stored so that the viewer opened later uses the same unit system the report data
                // was built with.
                _englishUnits = dataContext.EnglishUnitsSelected;

            }
            else
            {
                throw new InvalidCastException("Input is not of required type (DCPTestInput)");
            }

        }

        public IAmAPCaseEvaluationReport.ReportInput Input
        {
            set
            {
                // Only DCPTestInput is accepted; null or any other type throws
                // InvalidOperationException.
                if (value is IAmAPCaseEvaluationReport.DCPTestInput)
                    _input = value as IAmAPCaseEvaluationReport.DCPTestInput;
                else
                    throw new InvalidOperationException("Report input is not of required type.");
            }
            get { return _input; }
        }

        private DCP_DCPTestFlexReport _reportData;

        bool IAmAPCaseEvaluationReport.LayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID)
        {
            // A layer model counts only when it is a LEEP layer set with at least one NDT.
            if (!(layerModel is IAmALEEP_LayerSet)) return false;
            var layerSet = layerModel as IAmALEEP_LayerSet;
            return layerSet.NDTs.Count() > 0;
            
        }

        void IAmAPCaseEvaluationReport.SaveAndOpenReport(IAmDaldaraDataContext dataContext, string reportFileName)
        {

            // Relies on _reportData having been built by GenerateReport. The report is shown in a
            // viewer rather than written to reportFileName.
            var viewer = new Reports_FlexReportViewer(_reportData,
                "DCPTest_Report_MAIN",
                "PCASE " + dataContext.PCASEVersion,
                _englishUnits);
            viewer.Show();

        }



        #endregion

    }    
}
