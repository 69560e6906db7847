/*
 * A button that is shown and enabled only when the selected layerset is not dirty and has
 * calculation result information messages. Its tooltip states how many messages there are.
 * Clicking it opens a dialog listing the messages, and any failure is logged to the user instead
 * of being thrown.
 */
using System;
using System.Windows.Forms;

using peldeNia;
using SMS04AddIn.UI;

namespace obvoVan
{
    public class CalculationResultInformationButton<controllerType, formType> : Button<controllerType, formType>
        where controllerType : EvaluationWithLayerset_ControllerBase
        where formType : Form
    {
        public CalculationResultInformationButton(controllerType controller, System.Windows.Forms.Button button, BindingBase parent) : base(controller, button, "", parent) { }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // With no selected layerset the button is hidden and disabled, and returning here
            // keeps the lines below from reading a null layerset.
            if (controller.SelectedLayerset == null) { ctl.Visible = ctl.Enabled = false; return; }
            // When SYS_Dirty is true the message count is never read, so control falls through to
            // the hidden state.
            if(!controller.SelectedLayerset.SYS_Dirty){
                int Count;
                if ((Count = controller.SelectedLayerset.CalculationResultInformationMessage_Count) > 0)
                {
                    ctl.Enabled = ctl.Visible = true;
                    // One message gets singular wording; a count of 3 gives "There are 3
                    // messages…".
                    if (Count == 1) SetToolTip("There is a message about calculation results; click to see details");
                    else            SetToolTip(string.Format("There are {0} messages about calculation results; click to see details", Count));
                    return;
                }
            }
            ctl.Enabled = ctl.Visible = false;
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            try
            {
                // Only the first table of the data set is shown. Any exception, such as a missing
                // table, is caught below and logged with ErrorLoggingKey.
                DataTableViewer.ShowResultCalculationInfoMessagesDialog(controller.SelectedLayerset.CalculationResultInformationMessage_DataSet.Tables[0], "Calculation Result Information");
            }
            catch (Exception ex) { controller.DataContext.SMS.LogErrorToUser("Showing calculation information messages", ErrorLoggingKey, ex); }
        }
    }
}
