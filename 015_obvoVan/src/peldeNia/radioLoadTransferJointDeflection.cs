/*
 * Couples the load transfer and joint deflection radio buttons with their text boxes. Only the
 * load transfer button is handed to the base radio-button binding. On each check change, this
 * class unchecks the other button and enables only the text box that belongs to the checked one.
 * Both buttons are enabled only while the controller allows changes.
 */
using System;
using System.Windows.Forms;
using SMS04AddIn.UI;

namespace peldeNia
{
	public class radioLoadTransferJointDeflection : SMS04AddIn.UI.NominalValueRadioButtons<EvaluationLEEP_APE_ControllerBase, System.Windows.Forms.Form>
	{
		private System.Windows.Forms.RadioButton _radioButtonLoadTransfer;
		private System.Windows.Forms.RadioButton _radioButtonJointDeflection;
		private System.Windows.Forms.TextBox _JointDeflection;
		private System.Windows.Forms.TextBox _LoadTransfer;

		public radioLoadTransferJointDeflection(EvaluationLEEP_APE_ControllerBase Controller, RadioButton radioButtonLoadTransfer, RadioButton radioButtonJointDeflection, TextBox JointDeflection, TextBox LoadTransfer, BindingBase Parent)
            : base(Controller, ctls(radioButtonLoadTransfer), "", "APE Eval Form", false, Parent, null)
		{
			_radioButtonLoadTransfer = radioButtonLoadTransfer;
			_radioButtonJointDeflection = radioButtonJointDeflection;
			_JointDeflection = JointDeflection;
			_LoadTransfer = LoadTransfer;
		}

		/// <summary>
		/// Wraps the single button in a one-element array for the base constructor.
		/// </summary>
		private static RadioButton[] ctls(RadioButton optLoadTransfer)
		{
			int i = 0;
			RadioButton[] a = new RadioButton[1];
			a[i] = optLoadTransfer;
			return a;
		}

		protected override void OnRadioButtonClick(object sender, EventArgs e)
		{
		}

		protected override void OnRadioButtonCheckChanged(object sender, EventArgs e)
		{
			// When load transfer is checked, the joint deflection box is disabled, and otherwise
			// the reverse. The text boxes' own relevance checks read these same buttons.
			if (_radioButtonLoadTransfer.Checked == true) {
				_radioButtonJointDeflection.Checked = false;
				_JointDeflection.Enabled = false;
				_LoadTransfer.Enabled = true;
			} else {
				_radioButtonLoadTransfer.Checked = false;
				_LoadTransfer.Enabled = false;
				_JointDeflection.Enabled = true;
			}
		}

		protected override void OnEnableAndVisibleCheck()
		{
            _radioButtonLoadTransfer.Enabled = this.controller.AllowChanges;
            _radioButtonJointDeflection.Enabled = this.controller.AllowChanges;
		}
	}
}
