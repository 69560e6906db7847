using System;
using System.Data;
using System.Reflection;
using System.Windows.Forms;
using C1.Win.FlexReport;
using C1.Win.FlexViewer;
using pc07.DS;
using DataSet = System.Data.DataSet;

// This form serves as a wrapper and is essentially a minimal build of a viewer
// for any flexreport in raw (.flxr) form w/ input parameters it needs. Make sure
// the calling code knows the it's expecting to bind a dataset to its form without 
// knowing the preamble (variable initializations, conditions,popups, etc.),
// and it should work fine.
namespace obvoVan
{
    public partial class NDT_ISMReport : Form
    {
        /// <summary>
        /// Loads the English or metric ISM definition from embedded resources and binds ReportTable
        /// directly, with no temp file.
        /// </summary>
        public NDT_ISMReport(LEEP_ISMReportDataSet reportData, String evaluationName, String PCASEVersion,
            Boolean isEnglishUnits)
        {
            // Stock .NET load w/ proper resource key.
            this.InitializeComponent();
            string resourceName;
            if (isEnglishUnits)
            {
                resourceName = "obvoVan.Resources.ISMReport.flxr";
            }
            else
            {
                resourceName = "obvoVan.Resources.ISMReportMetric.flxr";
            }
            Assembly assembly = Assembly.GetExecutingAssembly();

            // GetManifestResourceStream returns null when the name matches no embedded resource,
            // so these names must track the resource paths.
            using (var stream = assembly.GetManifestResourceStream(resourceName))
            {
                reportISM.Load(stream, "ISM Report");
            }

            // Insert the values of the required parameters
            reportISM.Parameters[0].Value = evaluationName;
            // Index 0 takes the evaluation name and index 1 the version; the definition fixes this
            // order.
            reportISM.Parameters[1].Value = PCASEVersion;

            // This directly binds a table of our data to the report's host recordset.
            reportISM.DataSource.Recordset = reportData.ReportTable;

            // Load the report into the document source to be rendered
            c1fvViewer.DocumentSource = reportISM;
        }

    }
}
