/*
 * Edits the selected rigid layer set's joint deflection ratio and keeps the load transfer and max
 * edge stress boxes in step with it. Valid input is stored, converted to load transfer through the
 * controller, and both other boxes are rewritten; LoadTransferTextBox does the reverse. The box is
 * enabled only for a rigid layer set while the joint deflection radio button is checked. It
 * accepts numbers from 0 to the controller's jointDeflectionMax, both inclusive.
 */
using System;
using System.Windows.Forms;
using pcToolsCore;
using SMS04AddIn.UI;
using System.ComponentModel;

namespace peldeNia
{
	public class JointDeflectionRatioTextBox : SMS04AddIn.UI.TextBox<EvaluationLEEP_APE_ControllerBase, System.Windows.Forms.Form>
	{
		private System.Windows.Forms.TextBox _txtLdTransfer;
		private System.Windows.Forms.TextBox _txtMaxEdgeStress;
		private System.Windows.Forms.RadioButton _radioJointDeflection;

		public JointDeflectionRatioTextBox(EvaluationLEEP_APE_ControllerBase Controller, TextBox txtJointDeflRat, TextBox txtLdTransfer, System.Windows.Forms.TextBox txtMaxEdgeStress, RadioButton radioJointDeflection, BindingBase Parent)
			: base(Controller, txtJointDeflRat, "Joint Deflection Ratio: Range of " + 0.ToString() + " to " + Controller.defaultIDs.jointDeflectionMax.ToString(), "", true, Parent)
		{
			_txtLdTransfer = txtLdTransfer;
			_txtMaxEdgeStress = txtMaxEdgeStress;
			_radioJointDeflection = radioJointDeflection;
		}

		/// <summary>
		/// Shared gate for enabling and validation; it is false with no layer set, a non-rigid one,
		/// or the radio button unchecked.
		/// </summary>
		private bool IsRelevant {
			get {
				return (controller.SelectedLayerset != null && controller.SelectedLayerset.IsRigid) && _radioJointDeflection.Checked;
			}
		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			base.OnNotificationOfChange(ItemChanged);
			OnBindingCurrentChanged(null, null);
		}

		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			this.ctl.Enabled = IsRelevant;
			this.ctl.ReadOnly = !controller.AllowChanges;
		}

		protected override string OnValidating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			//overriden because we want to prompt user if they put in a value that's
			//out of range for the given category (airfield, etc.)

			if (!IsRelevant) {
				// When the box is not relevant, any text passes without cancelling.
				return "";
			}
            var max = controller.defaultIDs.jointDeflectionMax;
			double outPut;

			// Bounds are inclusive: with a maximum of 1, say, 1 passes, while 1.01, -0.1 or
			// non-numeric text cancel the change and return the range message.
			if (double.TryParse(ctl.Text, out outPut)) {
			    if (outPut>max || outPut<0) {

					e.Cancel = true;
                    return "Joint Deflection Ratio: Range of " + 0.ToString() + " to " + (controller.defaultIDs.jointDeflectionMax).ToString();
				} else {
					return "";
				}
			} else {
				e.Cancel = true;
                return "Joint Deflection Ratio: Range of " + 0.ToString() + " to " + (controller.defaultIDs.jointDeflectionMax).ToString();
			}
		}

		protected override string StringValue {
			get {
				if (controller.SelectedLayerset != null) {
					return controller.SelectedLayerset.JointDeflectionRatio.ToString();
				} else {
					return "";
				}
			}
			set {
				double outPut;
				// Nothing is stored unless the text parses and a layer set is selected.
				if (double.TryParse(value, out outPut) && controller.SelectedLayerset != null) {
					controller.SelectedLayerset.JointDeflectionRatio = Convert.ToDouble(ctl.Text);
					// LoadTransfer is derived from the ratio just stored, and uLoadTransfer is
					// read only after that update.
					controller.SelectedLayerset.LoadTransfer = controller.LoadTransferFromDeflectionRatio(controller.SelectedLayerset.JointDeflectionRatio);
					_txtLdTransfer.Text = controller.SelectedLayerset.uLoadTransfer.ToString();
					// Edge stress is the remainder of 100, so a load transfer of 70 shows 30.
					_txtMaxEdgeStress.Text = (100 - controller.SelectedLayerset.uLoadTransfer).ToString();
				}
			}
		}
	}
}
