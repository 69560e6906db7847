/*
 * Base for this form's combo boxes. Each constructor forwards to the generic ComboBox with the
 * fixed string "APE Eval Form" and passes null for every button slot it does not take. Only the
 * four-button overload fills the Aux1 slot, which TrafficModes and TrafficPatterns use for their
 * extra button.
 */
using SMS04AddIn.UI;
using System.Windows.Forms;

namespace peldeNia
{
    public abstract class ComboBoxLEEP_or_APE : SMS04AddIn.UI.ComboBox<EvaluationLEEP_APE_ControllerBase,System.Windows.Forms.Form>
    {
        public ComboBoxLEEP_or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase Parent) 
            : base(Controller, ctl, ToolTipText, "APE Eval Form", Parent, null, null, null, null, null, null, null)
        {
        }

        /// <summary>
        /// The single button goes into the edit slot, after the first null.
        /// </summary>
        public ComboBoxLEEP_or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase Parent, Button edit) 
            : base(Controller, ctl, ToolTipText, "APE Eval Form", Parent, null, edit, null, null, null, null, null)
        {
        }

        public ComboBoxLEEP_or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase Parent, Button EditButton, Button CopyButton, Button DeleteButton, Button Aux1Button)
            : base(Controller, ctl, ToolTipText, "APE Eval Form", Parent, null, EditButton, CopyButton, DeleteButton, Aux1Button, null, null)
        {
        }

    }
}
