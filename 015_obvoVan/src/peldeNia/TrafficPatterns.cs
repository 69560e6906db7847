/*
 * Shows the traffic patterns a layer set may use and stores the chosen pattern's UID on the
 * selected layer set. The list is filtered by the layer set's use category when it has a feature
 * data record, and otherwise holds all of the project's patterns. When the layer set has no
 * pattern yet, the first listed one is chosen and saved. It also rebuilds on project-level pattern
 * list changes, checks that the selected pattern has vehicles, opens the traffic editor through
 * its Aux1 button, and adds a TrafficModes combo as its child.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using obvoVan;
using pc07;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.UI;
using SMS04AddIn.ORMapping;
using SMS04.ApplicationAddIns;

namespace peldeNia
{
	/// <summary>
	/// Combo Box which displays all the traffic pattern choices to the user. Since the choices depend on the
	/// current airport/road system selection (based on the controller's SelectedLayerset, which is set at the
	/// next level above), the combo box loads only traffic patterns that are appropriate for that use category.
	/// </summary>
	public class TrafficPatterns : ComboBoxLEEP_or_APE
	{
		/// <summary>
		/// Caption above the combo; its text names the use category.
		/// </summary>
		private Label _trafficPatternLabel;
		/// <summary>
		/// Project UID the list was last loaded for, set after each successful load.
		/// </summary>
		private string _loadedForProjectUID = "";


		public TrafficPatterns(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox cmbTrafficPattern, Button cmdEditTrafficPatterns, Label TrafficPatternLabel, BindingBase Parent)
            : base(Controller, cmbTrafficPattern, "pick the traffic pattern to use for this evaluation", Parent, null, null, null, cmdEditTrafficPatterns)
		{
			_trafficPatternLabel = TrafficPatternLabel;
		}

        protected override void OnChildHelpersToAdd(System.Collections.Generic.IList<BindingBase> childHelperList)
        {
            base.OnChildHelpersToAdd(childHelperList);

            if (this.Form != null && this.Form is IHaveAPELEEPCommonControls)
            {
				var form = (this.Form as IHaveAPELEEPCommonControls);

				childHelperList.Add(new TrafficModes(base.controller, form.TrafficModeCombo, form.ViewCalculatedTrafficButton, form.TrafficModeLabel, this));
            }
        }



		private void ReloadTrafficPatterns()
		{
			try
			{
				System.Collections.Generic.IList <SMS04.ApplicationAddIns.ListItem> patterns;

				// With no layer set or no feature data record, the project's patterns are listed
				// through NamesPartNumberOrder.
				if (controller.SelectedLayerset?.FDR != null)
				{
					patterns = controller.Project.Traffic.PatternsByUseCategory(controller.SelectedLayerset.FDR.SYS_FDRUseCategory);
				}
				else { patterns = controller.Project.Traffic.PatternsCollection.NamesPartNumberOrder; }


			this.LoadComboBox("Name", "UniqueID", patterns);
				_loadedForProjectUID = controller.ProjectUID;

				// A null selection after loading is filled from the layer set's stored pattern
				// UID.
				if (this.ctl.SelectedValue == null && controller.SelectedLayerset != null)
				{
					this.ctl.SelectedValue = controller.SelectedLayerset.UID_TrafficPattern;
				}
			}
			catch (Exception ex)
			{
				// Load failures are reported to the user under the form's logging key rather than
				// thrown.
				controller.DataContext.SMS.LogErrorToUser("APE Eval Form", this.ErrorLoggingKey , ex);
			}
		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			if (controller.SelectedLayerset != null)
			{
				ReloadTrafficPatterns();

				string UID = controller.SelectedLayerset.UID_TrafficPattern;
				// The single & evaluates both sides. An empty stored UID with a non-empty list
				// takes the first item's UniqueID and writes it to the layer set.
				if ((UID == "") & (ctl.Items.Count > 0)) {
					UID = (ctl.Items[0] as ListItem)?.UniqueID ?? "";
					controller.SelectedLayerset.UID_TrafficPattern = UID;
				}
				this.SelectedValue = UID;

				_trafficPatternLabel.Visible = true;
				string Label = "";
				// Airfield gives "Airfield Traffic Pattern", Roadway_Parking gives "Roadway
				// Traffic Pattern", and any other category gives just " Traffic Pattern".
				if (controller.SelectedLayerset?.FDR?.SYS_FDRUseCategory == pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield) {
					Label = "Airfield";
				} else if (controller.SelectedLayerset?.FDR?.SYS_FDRUseCategory == pcToolsCore.IFeatureDataRecord.PavementUseCategories.Roadway_Parking) {
					Label = "Roadway";
				}
				_trafficPatternLabel.Text = Label + " Traffic Pattern";
			} else {
				base.OnNotificationOfChange(ItemChanged);
				_trafficPatternLabel.Visible = false;
			}
		}

		protected override void OnSelectedIndexChanged()
		{
			if (this.ctl.SelectedValue != null)
			{
				controller.SelectedLayerset.UID_TrafficPattern = this.ctl.SelectedValue.ToString();
			}

		}


		protected override string OnValidating(object sender, CancelEventArgs e)
		{
			if (controller.SelectedLayerset == null)
			{
				return base.OnValidating(sender, e);
			}

			if (ctl.SelectedValue == null)
			{
				// With nothing selected, this returns the message without calling the base
				// validation.
				return "Please select a traffic pattern before running an analysis.";
			}

			System.Collections.Generic.List<VehicleListItems> CurrentVehicles;

			// The pattern is looked up by the layer set's stored UID; an unknown UID or a pattern
			// without vehicles gives the empty-pattern message.
			CurrentVehicles = controller.Project.Traffic.PatternsCollection[controller.SelectedLayerset.UID_TrafficPattern]?.GetVehicleListItems();
			if (CurrentVehicles == null || CurrentVehicles.Count == 0) {
				return "The selected traffic pattern cannot be empty.";
			}


			return base.OnValidating(sender, e);
		}

		protected override bool AllowAux1()
		{
			// The edit button is offered whenever a project is loaded, whatever AllowChanges says.
			return (controller.Project != null);
		}

		protected override void OnAux1_Click()
		{
			ILayerSet layerSet = controller.SelectedLayerset;
			string TrafficPatternUID = "";
            // A null pattern UID is passed on as an empty string.
            if (layerSet.UID_TrafficPattern != null) { TrafficPatternUID = layerSet.UID_TrafficPattern; }

			//show the dialog
			TrafficController _trafficController = new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit, TrafficPatternUID, controller.Project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false);
			_trafficController.ShowTrafficDialog();
		}

		public override void OnTrafficPatternsListChanged(string projectUID)
		{
			base.OnTrafficPatternsListChanged(projectUID);

            // Only list changes in the controller's own project matter; with no project, the
            // comparison is against an empty string.
            if (projectUID == (controller.Project?.UniqueID ?? "")) //similar to notification of change, but only about the combobox list, not the whole layerset
			{
				ReloadTrafficPatterns();

				string UID = controller.SelectedLayerset?.UID_TrafficPattern ?? "";
				if ((UID == "") & (ctl.Items.Count > 0)) {
					UID = (ctl.Items[0] as ListItem)?.UniqueID ?? "";
					if (controller.SelectedLayerset != null) { controller.SelectedLayerset.UID_TrafficPattern = UID; }
				}
				this.SelectedValue = UID;
                // After reselecting, ValidateItem and then NotifyInterestedParties are called, in
                // that order.
                this.ValidateItem();
                this.NotifyInterestedParties();
			}

		}

		protected override void OnEnableAndVisibleCheck()
		{
			//NOTE: we can safely assume there is a layerset, because if there were not this whole control group would be hidden.
			base.OnEnableAndVisibleCheck();
			this.ctl.Enabled = this.controller.AllowChanges;
		}

	}
}
