/*
 * Lets the user choose how the selected layer set's controlling traffic is obtained, from the
 * controller's TrafficModeNames. The choice is written to the layer set's UID_TrafficMode and
 * switches the controller's TrafficOperating_Mode. It adds a ChooseControllingVehicle combo as its
 * child helper, which reads the same mode value. The box and label show only for a "1 - mixed"
 * traffic pattern, and the view-traffic-pattern button shows only when, in addition, the second
 * mode is selected.
 */
using System;
using System.Windows.Forms;
using pcToolsCore;
using SMS04AddIn.UI;
using pc07;
using pc07.UI.Common;
using obvoVan;
using SMS04AddIn.ORMapping;

namespace peldeNia
{
	/// <summary>
	/// Combo Box showing choices for how to manage the traffic pattern. It is only shown when the traffic pattern
	/// is a mixed traffic pattern.
	/// </summary>
	public class TrafficModes : ComboBoxLEEP_or_APE
	{
		Label _trafficModeLabel;

		public TrafficModes(EvaluationLEEP_APE_ControllerBase controller, System.Windows.Forms.ComboBox cmbTrafficMode, Button cmdViewTrafficPattern, Label trafficModeLabel, BindingBase parent)
            : base(controller, cmbTrafficMode, "Choose how to get the Controlling Traffic", parent, null, null, null, cmdViewTrafficPattern)
		{
			_trafficModeLabel = trafficModeLabel;
		}

        protected override void OnChildHelpersToAdd(System.Collections.Generic.IList<BindingBase> childHelperList)
        {
            base.OnChildHelpersToAdd(childHelperList);

            // The child is added only when the form exposes the shared APE/LEEP controls;
            // otherwise no controlling-vehicle combo is bound.
            if (this.Form != null && this.Form is IHaveAPELEEPCommonControls)
            {
                childHelperList.Add(new ChooseControllingVehicle(base.controller, (this.Form as IHaveAPELEEPCommonControls).ChooseControllingVehicleCombo, (this.Form as IHaveAPELEEPCommonControls).ChooseControllingTrafficLabel, this));
            }
        }

        protected override void LoadStaticMembers()
        {
			LoadComboBox("Name", "UniqueID", controller.TrafficModeNames);
		}


        protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
				if (controller.SelectedLayerset != null) {
					this.SelectedValue = controller.SelectedLayerset.UID_TrafficMode;

				} else {
					base.OnNotificationOfChange(ItemChanged);
				}
		}

		protected override void OnSelectedIndexChanged()
		{
			// The comparison skips the write and the mode switch when the layer set already holds
			// the combo's value.
			if ((controller.SelectedLayerset != null) && (controller.SelectedLayerset.UID_TrafficMode != this.ctl.SelectedValue.ToString()))
			{
				controller.SelectedLayerset.UID_TrafficMode = this.ctl.SelectedValue.ToString();

				// The mode switch goes by position: index 1 selects Design_LayerSet_Data, and any
				// other index, such as 0 or 2, selects Evaluation_Edit.
				if (this.ctl.SelectedIndex == 1)
				{
					controller.TrafficOperating_Mode = obvoVan.TrafficController.Operating_Modes.Design_LayerSet_Data;
				}
				else
				{
					controller.TrafficOperating_Mode = obvoVan.TrafficController.Operating_Modes.Evaluation_Edit;
				}
			}
		}

		protected override bool AllowAux1()
		{
			//---modulus or combo
			bool _Is = ((controller.TrafficPattern != null) && (controller.TrafficPattern.UID_TPPatternType == "1 - mixed") && (this.ctl.SelectedIndex == 1));
			// Button visibility is set as a side effect on every call, and the non-short-circuit &
			// still calls the base check when _Is is false.
			mAux1.Visible = _Is;

			return base.AllowAux1() & _Is;
		}

		protected override void OnAux1_Click()
		{
			//'show the controller for the current Traffic Pattern - it is the one that's attached to the section/ LayerSet
			controller.ViewTrafficPattern();
		}

		public override void OnTrafficPatternDetailsChanged(string projectUID, System.Collections.Generic.HashSet<string> changedTrafficPatternUIDs)
		{
			base.OnTrafficPatternDetailsChanged(projectUID, changedTrafficPatternUIDs);

			// Reacts only when the changed patterns include the one this controller uses in its
			// own project, because that pattern's type decides visibility.
			if ((projectUID == controller?.ProjectUID) && (controller.TrafficPattern != null) && changedTrafficPatternUIDs.Contains(controller.TrafficPattern.UniqueID))
			{
                OnEnableAndVisibleCheck();
                AllowAux1();
                }
		}

		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			bool visible = ((controller.TrafficPattern != null) && (controller.TrafficPattern.UID_TPPatternType == "1 - mixed"));
			this.ctl.Visible = visible;
			_trafficModeLabel.Visible = visible;
            this.ctl.Enabled = visible && controller.AllowChanges;
		}
    }
}
