using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The evaluation reports screen: pick an evaluation project and a report, tick the layer
    /// models (or DCP tests) to include and run the report. Its helpers (EvaluationComboBox,
    /// ReportListBox, SectionListGrid and the select and run buttons) do the work.
    /// </summary>
    public partial class Reports : Form
    {
        /// <summary>
        /// Opens on the given evaluation project, which then stays fixed; with an empty UID the
        /// user picks the evaluation, starting from the one last reported on.
        /// </summary>
        public Reports(string projectUID)
        {
            InitializeComponent();
            cmdClose.Click += (s, e) => Close();
            var controller = new APELEEPReportsController();
            var helper = controller.AddBinding(new ReportsFormHelper(controller, this, projectUID));
            helper.Startup();
        }
    }
}
