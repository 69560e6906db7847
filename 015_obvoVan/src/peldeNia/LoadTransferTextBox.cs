/*
 * Edits the selected rigid layer set's load transfer, mirroring JointDeflectionRatioTextBox. A
 * valid value is stored, the joint deflection ratio is derived from it through the controller, and
 * the joint deflection and max edge stress boxes are rewritten. The box is enabled only for a
 * rigid layer set while the load transfer radio button is checked. Input must lie between the
 * controller's loadTransferMin and loadTransferMax, both inclusive.
 */
using System.Windows.Forms;
using pcToolsCore;
using SMS04AddIn.UI;
using System;
using System.ComponentModel;

namespace peldeNia
{
	public class LoadTransferTextBox : SMS04AddIn.UI.TextBox<EvaluationLEEP_APE_ControllerBase, System.Windows.Forms.Form>
	{
		private System.Windows.Forms.TextBox _txtJointDeflection;
		private System.Windows.Forms.TextBox _txtMaxEdgeStress;
		private System.Windows.Forms.RadioButton _radioLoadTransfer;

		public LoadTransferTextBox(EvaluationLEEP_APE_ControllerBase Controller, TextBox txtLoadTransfer, ListBox lstVehicles, TextBox txtJointDeflection, TextBox MaxEdgeStress, RadioButton radioLoadTransfer, BindingBase Parent)
            : base(Controller, txtLoadTransfer, "Load Transfer: Range of " + Controller.defaultIDs.loadTransferMin.ToString() + " to " + Controller.defaultIDs.loadTransferMax.ToString(), "", true, Parent)
		{
			_txtJointDeflection = txtJointDeflection;
			_txtMaxEdgeStress = MaxEdgeStress;
			_radioLoadTransfer = radioLoadTransfer;
		}

		/// <summary>
		/// False with no layer set, a non-rigid one, or the load transfer radio button unchecked.
		/// </summary>
		private bool isRelevant {
			get { return (controller.SelectedLayerset != null) && controller.SelectedLayerset.IsRigid && _radioLoadTransfer.Checked; }
		}

		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			this.ctl.Enabled = isRelevant;
			this.ctl.ReadOnly = !controller.AllowChanges;
		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
            base.OnNotificationOfChange(ItemChanged);
            if (this.controller.SelectedLayerset != null)
            {
				// Max edge stress is refreshed from the layer set on every notification, even
				// while this box is disabled; a uLoadTransfer of 80 gives 20.
				_txtMaxEdgeStress.Text = (100 - controller.SelectedLayerset.uLoadTransfer).ToString();
			}


			OnBindingCurrentChanged(null, null);
		}

		protected override string OnValidating(object sender, CancelEventArgs e)
		{
			//overriden because we want to prompt user if they put in a value that's
			//out of range for the given category (airfield, etc.)

			if (!isRelevant) {
				// When the box is not relevant, any text passes without cancelling.
				return "";
			}
			double outPut;
			if (double.TryParse(ctl.Text, out outPut)) {
				// Out-of-range or unparsable input cancels the change and returns the range
				// message, without the field-name prefix the tooltip has.
				if (outPut>controller.defaultIDs.loadTransferMax || outPut < controller.defaultIDs.loadTransferMin) {
					e.Cancel = true;
					return "Range of " + controller.defaultIDs.loadTransferMin.ToString() + " to " + (controller.defaultIDs.loadTransferMax).ToString();
				} else {
					return "";
				}
			} else {
				e.Cancel = true;
				return "Range of " + controller.defaultIDs.loadTransferMin.ToString() + " to " + (controller.defaultIDs.loadTransferMax).ToString();
			}
		}
		protected override string StringValue {
			get {
				if (controller.SelectedLayerset != null) {
					return controller.SelectedLayerset.LoadTransfer.ToString();
				} else {
					return "";
				}
			}
			set {
				double outPut;
				if (double.TryParse(value, out outPut) && controller.SelectedLayerset != null) {
					// The value is stored first and the ratio is then derived from the stored
					// LoadTransfer, so the other boxes show values computed from the new input.
					controller.SelectedLayerset.LoadTransfer = Convert.ToDouble(ctl.Text);
					controller.SelectedLayerset.JointDeflectionRatio = controller.JointDeflectionFromLoadTransfer(controller.SelectedLayerset.LoadTransfer);
					_txtJointDeflection.Text = controller.SelectedLayerset.uJointDeflectionRatio.ToString();
					_txtMaxEdgeStress.Text = (100 - controller.SelectedLayerset.uLoadTransfer).ToString();
				}
			}
		}
	}
}
