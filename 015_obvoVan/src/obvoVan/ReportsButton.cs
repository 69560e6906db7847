using SMS04AddIn.UI;
using System.Windows.Forms;
using pcToolsCore;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    /// <summary>
    /// Reports button reached from the projects control
    /// </summary>
    internal class ReportsButton : Button<ProjectValuesController, System.Windows.Forms.Form>
    {
        internal ReportsButton(ProjectValuesController C, IEvaluationUI UI, BindingBase parent)
            : base(C, UI.ReportsCommand, "", "", false, parent)
        { }

        // not dependant of project data
        protected override void OnEnableAndVisibleCheck()
        {
            // Enabled whenever a project is selected, locked or not.
            this.ctl.Enabled = controller.Project != null;
        }
    }
}
