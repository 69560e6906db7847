using System.Collections.Generic;
using pc07;
using pc07.DS;
using pcToolsCore;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// A report of the reports screen: it is generated for the layer models or tests the user
    /// ticked, then saved and opened.
    /// </summary>
    public interface IAmAPCaseEvaluationReport
    {
        string ReportName { get; }
        IList<string> SubReportNames { get; }
        bool LayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID);
        void GenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ReportInput input, string whichSubReport);
        void SaveAndOpenReport(IAmDaldaraDataContext dataContext, string reportFileName);

        /// <summary>
        /// What a report is generated for.
        /// </summary>
        public abstract class ReportInput
        {
        }

        public class APE_LEEP_Input : ReportInput
        {
            public APE_LEEP_Input(IList<IAmAnAPE_LayerSet> apeLayerModels, IList<IAmALEEP_LayerSet> leepLayerModels)
            {
                APELayerModels = apeLayerModels;
                LEEPLayerModels = leepLayerModels;
            }

            public IList<IAmAnAPE_LayerSet> APELayerModels { get; }
            public IList<IAmALEEP_LayerSet> LEEPLayerModels { get; }
        }

        public class DCPTestInput : ReportInput
        {
            public DCPTestInput(IEnumerable<IAmADCPTest> dcpTests)
            {
                DCPTests = dcpTests;
            }

            public IEnumerable<IAmADCPTest> DCPTests { get; }
        }
    }
}
