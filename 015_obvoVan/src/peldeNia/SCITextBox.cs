/*
 * Displays the selected layer set's FDR SCIOverlay value in a read-only text box on the APE/LEEP
 * evaluation form. The value is rewritten after each Rebind, and enabling follows whether a layer
 * set is selected. Writes through StringValue are ignored, so the box never changes the layer set.
 */
using System;
using System.Windows.Forms;
using pc07.UI.Common;
using pc07;
using SMS04AddIn.UI;
using pcToolsCore;

namespace peldeNia
{
    public class SCITextBox : TextBox<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public SCITextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txtSCI, BindingBase LayerSetsListBox) :
            base(Controller, txtSCI, "SCI", "APE/LEEP Eval Form", true, LayerSetsListBox)
        {
            this.ctl.ReadOnly = true;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            this.ctl.Enabled = (this.controller.SelectedLayerset != null);
        }

        public override void Rebind()
        {
            base.Rebind();
            ChangeText();
        }

        /// <summary>
        /// Formats with "F0", so a value such as 72.6 appears as "73"; with no selection the
        /// existing text is left unchanged.
        /// </summary>
        public void ChangeText()
        {
            if (this.controller.SelectedLayerset != null)
            {
                ctl.Text = controller.SelectedLayerset.FDR.SCIOverlay.ToString("F0");
            }
        }

        /// <summary>
        /// Unlike ChangeText this getter uses the default ToString, so decimals are kept; the empty
        /// setter discards any value pushed by the binding.
        /// </summary>
        protected override String StringValue
        {
            get
            {
                if (controller.SelectedLayerset != null)
                {
                    return controller.SelectedLayerset.FDR.SCIOverlay.ToString();
                }
                else
                {
                    return "";
                }
            }
            set { }
        }
    }
}
