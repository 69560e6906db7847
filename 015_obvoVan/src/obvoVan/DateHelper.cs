/*
 * Binds the evaluation date picker to the current project's DefaultDate and saves each edit right
 * away. The picker is disabled when no project is loaded or the project prevents changes.
 */
using System;
using SMS04AddIn.UI;
using SMS04.ApplicationAddIns;
using pcToolsCore;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    // most of this code copied from pc07UI.DateHelper
    internal class DateHelper : DateTimePicker<ProjectValuesController, System.Windows.Forms.Form>
    {
        internal DateHelper(ProjectValuesController controller, IEvaluationUI UI, Projects Project)
            : base(controller, UI.EvaluationMain.EvaluationDate, "", "Evaluation Manager", true, Project)
        {
        }

        protected override DateTime DateValue
        {
            get
            {
                // With no project, the getter yields DateTime.MinValue instead of dereferencing
                // null.
                return controller.Project?.DefaultDate ?? DateTime.MinValue; 
            }
            set
            {
                if (controller.Project != null)
                {
                    // An edit made with no project loaded is dropped rather than stored or saved.
                    controller.Project.DefaultDate = AllowNull.DateValue(ctl.Value);
                    controller.SavePendingChanges();
                }
            }
        }

        // disable it if there is a project and locked, or no project
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // A null project makes the comparison false, so a missing project disables the picker
            // the same way a locked one does.
            this.ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }
}
