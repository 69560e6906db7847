using pc07;
using pc07.UI.Common;
using peldeNia;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// Class to help manage the drop down list of evaluations that might need a report run.
    /// This looks just like any other evaluation selection box but we need this one instance to be
    /// able to allow the calling form to appear to open with the project in the same container as the one 
    /// on which the report can be run, rather than what may be whatever the last selected project in the main
    /// form is.
    /// </summary>
    internal class EvaluationComboBox : ProjectListBase<APELEEPReportsController, Reports>
    {
        /// <summary>
        /// Set only when Startup is given a project UID; while true the evaluation box stays
        /// disabled so the report runs against the project that opened the form.
        /// </summary>
        private bool _forceCurrentProject;

        protected override IEnumerable<IAmDaldaraProject> MyProjects
            => controller.DataContext.Projects.ProjectsForEvaluation;

        public EvaluationComboBox(APELEEPReportsController controller, Reports form)
            : base(controller, form.cboEvaluations, cmdEditProjects: null, comboBoxToolTipText: "", editButtonToolTipText: "", controlsToShowOrHide: null, formNameForErrorMessages: "Evaluation Reports")
        {
            // The report list is created here and in turn creates the section grid, so the chain
            // evaluation → report → grid is bound once, in this order.
            controller.AddBinding<ReportListBox>(new ReportListBox(controller, Form, this));
        }

        protected override BindingBase CreateLayersetsHelper() => null;

        /// <summary>
        /// showing the form on demand. This will call OnSelectedIndexChanged action before the form appears.
        /// </summary>
        /// <param name="initialProjectUID"></param>
        internal void Startup(string initialProjectUID)
        {
            IAmDaldaraProject initialDaldaraProject = null;
            // With no project passed in, the user may pick freely: reuse the last reported
            // evaluation if it still exists, otherwise the one with the latest DefaultDate.
            if (string.IsNullOrEmpty(initialProjectUID))
            {
                string lastAPEReportsSelectedProjectDataLocator = controller.ReportFormLastSelectedEvaluationUID;
                if (string.IsNullOrEmpty(lastAPEReportsSelectedProjectDataLocator))
                {
                    initialDaldaraProject = controller.DataContext.Projects.ProjectsForEvaluation.OrderByDescending(p => p.DefaultDate).FirstOrDefault();
                }
                else
                {
                    initialDaldaraProject = (from p in controller.DataContext.Projects.ProjectsForEvaluation where p.UniqueID == lastAPEReportsSelectedProjectDataLocator select p).FirstOrDefault();
                }
                _forceCurrentProject = false;
            }
            else
            {
                // A UID with no match leaves the selection as it is, yet the box is still locked
                // because _forceCurrentProject is set.
                initialDaldaraProject = (from p in controller.DataContext.Projects.ProjectsForEvaluation where p.UniqueID == initialProjectUID select p).FirstOrDefault();
                _forceCurrentProject = true;
            }
            if (initialDaldaraProject != null)
            {
                SelectedItem = initialDaldaraProject;
            }

            // in the event the index never changes because the first one is correct - but we did not directly set
            // the containing variable (like to start up the form), and the user is not forcing the use of a 
            // different item, still need to make sure all this runs.
            OnSelectedIndexChanged();
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Overrides whatever the base decided, so a forced project always disables the box.
            ctl.Enabled = !_forceCurrentProject;
        }

        protected override void OnSelectedIndexChanged()
        {
            // The controller's Project must be set before notifying, because the report list and
            // grid read it while they refresh.
            controller.Project = (IAmDaldaraProject)SelectedItem;

            NotifyInterestedParties();
        }

        protected override BindingHelperBase<APELEEPReportsController, Button, Reports> CreateEditProjectsHelper(APELEEPReportsController controller, Button editProjectsButton, string editButtonToolTipText) => null;
    }
}
