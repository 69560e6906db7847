/*
 * Keeps a combo box of vehicles from the controller's traffic pattern in step with the selected
 * layer set's controlling vehicle. On each change notification it reloads the list and restores
 * the stored vehicle UID. If that UID is missing, it falls back to a default vehicle and writes it
 * back to the layer set, and a user pick writes straight to the layer set. The box and its label
 * show only for a "1 - mixed" pattern in the "2 - ChooseControlling" mode, and editing also needs
 * AllowChanges and at least one traffic entry.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using obvoVan;
using pcToolsCore;
using SMS04AddIn.UI;

namespace peldeNia
{
	/// <summary>
	/// Combo Box showing choices for which vehicle to treat as the Controlling traffic. This is only relevant if we are using mixed
	/// traffic, and it hides in other cases.
	/// </summary>
	public class ChooseControllingVehicle : ComboBoxLEEP_or_APE
	{
		/// <summary>
		/// Label beside the combo; it is hidden and shown together with it.
		/// </summary>
		Label _label;

		public ChooseControllingVehicle(EvaluationLEEP_APE_ControllerBase controller, System.Windows.Forms.ComboBox cmbChooseControlling, Label lblChooseTraffic, BindingBase parent) 
            : base(controller, cmbChooseControlling, "Choose Controlling Traffic for Selected Layer Model" , parent)
		{
			_label = lblChooseTraffic;
		}

		protected override void LoadStaticMembers()
		{
			if (controller.TrafficPattern != null)
			{
                LoadComboBox("Name", "UniqueID", controller.TrafficPattern.GetVehiclesForChooseControlling());
			}
		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			if (controller.SelectedLayerset != null) {
				if (controller.TrafficPattern!=null) {
					LoadStaticMembers();

					// Becomes true only when the stored UID was accepted, that is, when reading
					// the selection back returns the same UID.
					bool doCommand = false;
					if (controller.SelectedLayerset.UID_ControllingVehicle != "") {
						SelectedListItemUniqueID = controller.SelectedLayerset.UID_ControllingVehicle;
                         doCommand = (SelectedListItemUniqueID == controller.SelectedLayerset.UID_ControllingVehicle);
                    }


					if ((doCommand == false)) {
						string UID;
						// Fallback order is the pattern's ControllingTraffic vehicle, then the
						// first traffic entry's vehicle, then an empty string.
						if ((controller.TrafficPattern.ControllingTraffic != null)) {
							UID = controller.TrafficPattern.ControllingTraffic.UID_Vehicle;
						} else {
							UID = (controller.TrafficPattern.TrafficCollection.FirstOrDefault()?.UID_Vehicle) ?? "";
						}


							if (!String.IsNullOrEmpty(UID)) {
								SelectedListItemUniqueID = UID;
							    // The fallback is written back so the layer set and the combo
							    // agree.
							    controller.SelectedLayerset.UID_ControllingVehicle = UID;
						} else {
								// With no vehicle to choose, the list is emptied.
								ctl.DataSource = null; 
						}
				}
				} else {
					this.ctl.DataSource = null;
				}
			} else {
				base.OnNotificationOfChange(ItemChanged);
			}
		}

		protected override void OnSelectedIndexChanged()
		{
			if (controller.SelectedLayerset!=null) {
				controller.SelectedLayerset.UID_ControllingVehicle = SelectedListItemUniqueID;
			}
		}

		protected override void OnEnableAndVisibleCheck()
		{
			bool vis = ((controller.TrafficPattern != null) && (controller.TrafficPattern.UID_TPPatternType == "1 - mixed") && (controller.SelectedLayerset.UID_TrafficMode == "2 - ChooseControlling"));

			this.ctl.Visible = vis;
			_label.Visible = vis;
			this.ctl.Enabled = (vis && controller.AllowChanges && (controller.TrafficPattern.TrafficCollection.Count()>0));
		}
	}
}
