/*
 * Shows the reports available for the current evaluation and keeps the chosen report's UID, which
 * the section grid created here reads to decide what to load. A change notified by the evaluation
 * box rebinds the list, then recomputes the selection and passes the notification on.
 */
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// Class to help manage the list of reports available for the selected evaluation.
    /// </summary>
    internal class ReportListBox : listBox<APELEEPReportsController, Reports>
    {
        private string _selectedReportUID = "";
        internal ReportListBox(APELEEPReportsController controller, Reports Form, BindingBase parent) 
            : base(controller, Form.listReports, "", "", 
                  true, parent, (Button)null, (Button)null, (Button)null, 
                  (Button)null, (Button)null, (Button)null)
        {
            controller.AddBinding<SectionListGrid>(new SectionListGrid(controller, Form, this));
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            ctl.DataSource = controller.ReportSelectionList;
            // Calling the handler directly keeps the UID and the grid in step even when rebinding
            // leaves the selected index unchanged.
            OnSelectedIndexChanged(new EventArgs());
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (ctl.SelectedIndex < 0)
            {
                _selectedReportUID = "";
            }
            else
            {
                // An item that is not a ListItem or has no UID yields an empty string, which the
                // grid treats as no report selected.
                _selectedReportUID = (ctl.SelectedItem as ListItem)?.UniqueID ?? "";
            }
            NotifyInterestedParties();
        }

        internal string SelectedReportUID => _selectedReportUID;

        internal IAmAPCaseEvaluationReport SelectedReport => controller.ReportDefinition(_selectedReportUID);
    }
}
