/*
 * Read-only text box showing the pavement use category name of the current pattern. Its visibility
 * also controls whether the curves button appears.
 */
using SMS04AddIn.UI;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;

namespace obvoVan
{
    internal class txtPavementUse : SMS04AddIn.UI.TextBox<TrafficController, TrafficForm>
    {
        private Label _lbl;
        internal txtPavementUse(TrafficController Controller, TrafficForm Form, BindingBase cmbPatternType, Label lbl)
            : base(Controller, Form.txtPavementUse, "", "Traffic Form", true, cmbPatternType)
        {
            _lbl = lbl;
            ctl.Enabled = false;
        }
        /// <summary>
        /// Shows an empty string when no pattern exists, so a previous pattern's name does not
        /// remain on screen.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.PatternExists)
            {
                Form.txtPavementUse.Text = controller.PavementUseCategoryName;
            } else
            {
                Form.txtPavementUse.Text = "";
            }
        }
        protected override string StringValue
        {
            get
            {
                return controller.PavementUseCategoryName;
            }
            // The setter is empty, so edits are never written back.
            set
            {
            }
        }
        /// <summary>
        /// Disabled again after the base check. The curves button compares the controller's name
        /// with "Roadway", whether or not a pattern exists.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Enabled = false;
            ctl.Visible = controller.PatternExists;
            Form.cmdCurves.Visible = StringValue != "Roadway";
        }
    }
}
