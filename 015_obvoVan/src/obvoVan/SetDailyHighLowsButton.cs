using System;
using SMS04AddIn.UI;
using System.Windows.Forms;
using System.Threading.Tasks;
using pcToolsCore;
using peldeNia;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    /// <summary>
    /// Datasource & UI for the 5 day normal dialog reached from the projects control
    /// </summary>
    internal class SetDailyHighLowsButton : Button<ProjectValuesController, System.Windows.Forms.Form>
    {
        /// <summary>
        /// activates the modal "FiveDayMean" dialog, which allows users to pick a
        /// 5-day period to use for setting daily high / low temperature average defaults
        /// </summary>
        internal SetDailyHighLowsButton(ProjectValuesController C, IEvaluationUI UI, BindingBase parent)
            : base(C, UI.SetDailyHighsAndLowsCommand, "", "", false, parent)
        { }

        // not dependant of project data
        protected override void OnEnableAndVisibleCheck()
        {
            // Needs a selected project only. The lock state does not matter here.
            this.ctl.Enabled = controller.Project != null;
        }

        protected override async Task OnClickAsync(object sender, EventArgs e)
        {
            await base.OnClickAsync(sender, e);

            // The dialog opens read-only when the controller does not allow changes. Disposing the
            // form after the modal dialog closes releases it.
            using (FiveDayMean frm = new FiveDayMean(new FiveDayMeanController(this.controller.Project, null, !this.controller.AllowChanges)))
            {
                frm.StartPosition = FormStartPosition.CenterParent;
                frm.ShowDialog(this.Form);
            }
        }
    }
}
