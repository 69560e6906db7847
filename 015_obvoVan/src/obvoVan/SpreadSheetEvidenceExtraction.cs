/*
 * Binds a project's frost and drainage climate settings to WinForms controls through controller
 * bindings. Each map-button helper registers a state combo, which registers its station combo,
 * which registers the info and climate-data buttons, so building a map helper builds that whole
 * chain. State combos write the chosen region to the project, offer it to the other kind's state
 * combo and clear the station. Station combos load the stations for the project's region and
 * refresh the station info icon and tooltip. Workflow panels show or hide with project flags, and
 * the close button stays disabled with an error message while required selections are missing.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using SMS04AddIn.UI;
using peldeNia;

namespace obvoVan
{
    /// <summary>
    /// Combo for the frost region; its choice limits which stations the frost station combo lists.
    /// </summary>
    internal class FrostStateProjectValues : ComboBoxProjectValues
    {
        internal FrostStateProjectValues(ProjectValuesController c,
            IEvaluationUI UI,
            BindingBase parent)
            : base(c, UI.FrostStateCombobox, @"state selection limits the site list", parent)
        {
            // The station binding is registered with this binding as its parent, so the station
            // combo sits below the region combo in the binding tree.
            controller.AddBinding(new FrostStationProjectValues(controller, UI, this));
        }

        protected override void LoadStaticMembers()
        {
            // The region list does not depend on the project, so it is loaded once, showing Name
            // and using UniqueID as the value.
            LoadComboBox("Name", "UniqueID", controller.DataContext.Climate.Frost.LocationValues());
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.Project != null)
            {
                ctl.Enabled = true;
                // Each change notification re-selects the region stored on the project, so the
                // combo follows the project rather than keeping its own state.
                SelectedValue = controller.Project.UID_AnalysisFrostCityCountyUniqueID;
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            // The comparison skips the write when the combo already matches the project, as it
            // does right after OnNotificationOfChange sets SelectedValue from the project.
            if (controller.Project != null && controller.Project.UID_AnalysisFrostCityCountyUniqueID != SelectedValue.ToString())
            {
                // Reset the frost station
                controller.Project.SetUID_AnalysisFrostCityCountyUniqueID(SelectedValue.ToString(), ErrorLoggingKey);
                // The new region is offered to the drainage region combo before the frost station
                // is cleared, since the old station belonged to the previous region.
                SyncCombos(controller.Project.UID_AnalysisFrostCityCountyUniqueID);
                controller.Project.SetUID_AnalysisFrostStationUniqueID("", ErrorLoggingKey);
            }
        }

        /// <summary>
        /// Tries the space-prefixed form first, then the trimmed form if nothing ends up selected;
        /// e.g. "TX " becomes " TX", and if SelectedValue is still null after that the plain "TX"
        /// is tried. With ForceSelection false it acts only when this combo has no selection, so an
        /// existing choice is never overwritten.
        /// </summary>
        internal void SelectItem(string UniqueID, bool ForceSelection)
        {
            UniqueID = " " + UniqueID.Trim();

            if (SelectedValue == null || ForceSelection)
            {
                SelectedListItemUniqueID = UniqueID;
                if (SelectedValue == null)
                {
                    SelectedListItemUniqueID = UniqueID.Trim();
                }
            }

        }        

        private void SyncCombos(string UniqueID)
        {
            // The ?. call does nothing when no drainage region binding is registered with the
            // controller.
            controller.GetBinding<DrainageStateProjectValues>()?.SelectItem(UniqueID, false);
        }        
    }

    /// <summary>
    /// Combo for the frost station within the project's frost region, plus the optional info and
    /// climate-data buttons.
    /// </summary>
    internal class FrostStationProjectValues : ComboBoxProjectValues
    {
        private readonly IEvaluationUI _ui;

        internal FrostStationProjectValues(ProjectValuesController c,
            IEvaluationUI UI,
            BindingBase State)
            : base(c, UI.FrostStationCombobox, @"state selection limits the site list", State)
        {
            _ui = UI;
            
            // Each helper is registered only when the form supplies the matching command control.
            if (UI.FrostInfoCommand != null)
                controller.AddBinding(new FrostInfoButtonHelper(controller, UI, this));

            if (UI.ClimateDataCommand != null)
                controller.AddBinding(new ClimateDataHelper(controller, UI, this));
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.Project != null)
            {
                var stationNames = controller.DataContext.Climate.Frost.StationNames(controller.Project
                    .UID_AnalysisFrostCityCountyUniqueID);
                var ls = stationNames?.ToList();
                // The placeholder's empty UniqueID matches the "" that a region change writes as
                // the station, so a cleared station shows as "No Weather Station Selected". If
                // StationNames returns null, ls is null and the insert is skipped.
                ls?.Insert(0, new SMS04.ApplicationAddIns.ListItem("", "No Weather Station Selected", ""));

                LoadComboBox("Name", "UniqueID", ls);
                SelectedValue = controller.Project.UID_AnalysisFrostStationUniqueID;
                WeatherStationInfo();
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            if (controller.Project != null)
            {
                var priorFrostStationSelection = controller.Project.UID_AnalysisFrostStationUniqueID;

                // Only a real change goes further, so re-selecting the stored station causes no
                // write and no notifications.
                if (SelectedValue.ToString() != priorFrostStationSelection)
                {
                    controller.Project.SetUID_AnalysisFrostStationUniqueID(SelectedValue.ToString(), ErrorLoggingKey);

                    WeatherStationInfo();

                    // The controller is told about the new station after the project and the info
                    // icon are updated, and dependent bindings are notified last.
                    controller.SelectedProjectFrostStationChanged();
                    NotifyInterestedParties();
                }
            }

        }

        protected void WeatherStationInfo()
        {
            // Shows details of the project's frost station on the tooltip and picture box, passing
            // whether changes are allowed.
            EvaluationWithLayerset_ControllerBase.FrostStationInfo(controller.Project.Frost, _ui.Tooltip, controller.AllowChanges, _ui.FrostInfoPictureBox);
        }
    }

    /// <summary>
    /// Checkbox bound to the project's AccountForDrainage flag; it also registers the drainage
    /// workflow panel, which shows or hides with that flag.
    /// </summary>
    internal class UseDrainageHelper : CheckBox<ProjectValuesController, Form>
    {
        internal UseDrainageHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
            : base(controller, UI.DrainageCheckbox, @"value will be used when creating evaluations", @"Project Values", true, parent)
        {
            controller.AddBinding(new DrainageWorkflow(controller, UI, this));
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            NotifyInterestedParties();
        }
        protected override bool BooleanValue
        {
            get
            {
                // With no project the box reads as unchecked.
                return controller.Project?.AccountForDrainage == true;
            }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.AccountForDrainage = value;
                    NotifyInterestedParties();
                    // Each toggle is pushed to listeners and saved at once, not held until the
                    // form closes.
                    controller.SavePendingChanges();
                }
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = controller.Project != null;
            // With no project the lifted comparison null == false is false, so the box is disabled
            // and also hidden.
            ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }

    /// <summary>
    /// Combo for the drainage region; it mirrors the frost region combo but writes the project
    /// properties directly.
    /// </summary>
    internal class DrainageStateProjectValues : ComboBoxProjectValues
    {
        internal DrainageStateProjectValues(ProjectValuesController c,
            IEvaluationUI UI,
            BindingBase parent)
            : base(c, UI.DrainageStateCombobox, @"state selection limits the site list", parent)
        {
            controller.AddBinding(new DrainageStationProjectValues(controller, UI, this));
        }

        protected override void LoadStaticMembers()
        {
            LoadComboBox("Name", "UniqueID", controller.DataContext.Climate.Drainage.LocationValues());            
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.Project != null)
            {
                ctl.Enabled = true;
                SelectedValue = controller.Project.UID_AnalysisDrainageStateCountryUniqueID;
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            // Same guard as the frost region combo: nothing is written when the selection already
            // matches the project.
            if (controller.Project != null && controller.Project.UID_AnalysisDrainageStateCountryUniqueID != SelectedValue.ToString())
            {
                // Reset the drainage station
                controller.Project.UID_AnalysisDrainageStateCountryUniqueID = SelectedValue.ToString();
                SyncCombos(controller.Project.UID_AnalysisDrainageStateCountryUniqueID);
                controller.Project.UID_AnalysisDrainageStationUniqueID = "";
            }
        }

        /// <summary>
        /// Same matching as the frost version: " " plus the trimmed UID first, the plain trimmed
        /// UID if nothing gets selected, and only when empty or forced.
        /// </summary>
        internal void SelectItem(string UniqueID, bool ForceSelection)
        {
            UniqueID = " " + UniqueID.Trim();

            if (SelectedValue == null || ForceSelection)
            {
                SelectedListItemUniqueID = UniqueID;
                if (SelectedValue == null)
                {
                    SelectedListItemUniqueID = UniqueID.Trim();
                }
            }

        }

        private void SyncCombos(string UniqueID)
        {
            // Offers the drainage region to the frost region combo, which takes it only if it has
            // no selection yet.
            controller.GetBinding<FrostStateProjectValues>()?.SelectItem(UniqueID, false);
        }
    }

    internal class DrainageStationProjectValues : ComboBoxProjectValues
    {
        private IEvaluationUI UI;

        internal DrainageStationProjectValues(ProjectValuesController c,
            IEvaluationUI UI,
            BindingBase State)
            : base(c, UI.DrainageStationCombobox, @"state selection limits the site list", State)
        {
            this.UI = UI;

            if (UI.DrainageInfoCommand != null)
                controller.AddBinding(new DrainageInfoButtonHelper(controller, UI, this));
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.Project != null)
            {
                // Unlike the frost station list, no "no station" entry is added, so a station
                // cleared to "" has no matching item.
                LoadComboBox("Name", "UniqueID", controller.DataContext.Climate.Drainage.StationNames(controller.Project.UID_AnalysisDrainageStateCountryUniqueID));
                SelectedValue = controller.Project.UID_AnalysisDrainageStationUniqueID;
                WeatherStationInfo();
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            if (controller.Project != null)
            {
                // The station is written on every selection change, with no check against the
                // stored value and no notification to other bindings.
                controller.Project.UID_AnalysisDrainageStationUniqueID = SelectedValue.ToString();
                WeatherStationInfo();
            }
        }

        protected void WeatherStationInfo()
        {
            // Shows details of the project's drainage station on the tooltip and picture box.
            EvaluationWithLayerset_ControllerBase.DrainageStationInfo(controller.Project.Drainage, UI.Tooltip, controller.AllowChanges, UI.DrainageInfoPictureBox);
        }
    }

    internal class DrainageInfoButtonHelper : ButtonHelper
    {
        internal DrainageInfoButtonHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
            : base(controller, UI.DrainageInfoCommand, "Drainage Detailed Info", parent)
        {
        }

        /// <summary>
        /// The details dialog is modal, owned by the host form and disposed once it closes.
        /// </summary>
        protected override async Task OnClickAsync(object sender, EventArgs e)
        {
            await base.OnClickAsync(sender, e);

            if (controller.Project.Drainage != null)
            {
                var drainageDetails = new DrainageDetails(controller.Project.Drainage, controller.getDrainageRateUnit()) {StartPosition = FormStartPosition.CenterParent};
                drainageDetails.ShowDialog(Form);
                drainageDetails.Dispose();
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Replaces the base project rule: the button is enabled whenever the project has
            // drainage data, even while changes are prevented.
            ctl.Enabled = controller.Project?.Drainage != null;
        }
    }    

    /// <summary>
    /// Panel shown only when the project records evidence of frost, with a validation rule on the
    /// frost station.
    /// </summary>
    internal class FrostWorkflow : BindingHelperBase<ProjectValuesController, Control, Form>
    {
        internal FrostWorkflow(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
            : base(controller, UI.EvidenceOfFrostWorkflow, "", "", true, parent)
        {
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            ctl.Visible = controller.Project?.EvidenceOfFrost == true;
        }

        protected override string OnValidating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            var retVal = base.OnValidating(sender, e);

            // The frost-season check runs only when base validation passed, evidence of frost is
            // set and a frost station is chosen.
            if (retVal == "" && controller.Project != null && controller.Project.EvidenceOfFrost && controller.Project.UID_AnalysisFrostStationUniqueID != "")
            {
                var weatherStation = controller.Project.Frost;
                // If the project has no Frost data, the lifted comparison is false and no message
                // is produced.
                if (weatherStation?.LengthOfFrostSeason < 30)
                {
                    retVal = "You have selected evidence of frost but the selected weather station has no freezing season";
                }
            }

            return retVal;
        }

        protected override void ClearUIData()
        {
        }
    }

    internal class DrainageWorkflow : BindingHelperBase<ProjectValuesController, Control, Form>
    {
        internal DrainageWorkflow(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
            : base(controller, UI.DrainageWorkflow, "", "",
                true, parent)
        {
        }


        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // Shown only when a project exists and drainage is accounted for.
            ctl.Visible = controller.Project?.AccountForDrainage == true;
        }

        protected override void ClearUIData()
        {
        }
    }

    /// <summary>
    /// Shows its control only while a project is loaded.
    /// </summary>
    public class ProjectRequiredWorkflow : BindingHelperBase<ProjectValuesController, Control, Form>
    {

        public ProjectRequiredWorkflow(ProjectValuesController controller, Control ctl, BindingBase parent)
            : base(controller, ctl, "", "", true, parent)
        {

        }

        protected override void ClearUIData()
        {
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            ctl.Visible = controller.Project != null;
        }
    }

    public class HiddenInHistoricalWorkflow : ProjectRequiredWorkflow
    {

        public HiddenInHistoricalWorkflow(ProjectValuesController controller, Control ctl, BindingBase parent)
            : base(controller, ctl, parent)
        {
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // Also hides the control for projects that prevent changes.
            ctl.Visible = controller.Project != null && controller.Project.PreventChanges == false;
        }
    }

    /// <summary>
    /// Base for project buttons, grouping their tooltips under "Project Properties".
    /// </summary>
    internal abstract class ButtonHelper : Button<ProjectValuesController, Form>
    {
        internal ButtonHelper(ProjectValuesController controller, System.Windows.Forms.Button ctl, string ToolTipText, BindingBase parent)
            : base(controller, ctl, ToolTipText, "Project Properties", true, parent)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            // A button is enabled only for a loaded project that allows changes.
            ctl.Enabled = controller.Project != null && controller.Project.PreventChanges == false;
        }
    }

    /// <summary>
    /// Enables the close button only when the form's selections are complete, and shows the first
    /// unmet requirement through the form's error provider.
    /// </summary>
    internal class CloseButtonHelper : ButtonHelper
    {
        private bool _checkForDrainage;

        private bool _checkForFrost;

        private bool _checkForMissionCritical;
        private ErrorProvider _errorProvider;

        internal CloseButtonHelper(ProjectValuesController controller, IEvaluationUI UI, string ToolTipText, BindingBase parent, bool checkForDrainage, bool checkForFrost, bool checkForMissionCritical)
            : base(controller, UI.CloseButton, ToolTipText, parent)
        {
            _errorProvider = UI.FormErrorProvider;
            _checkForDrainage = checkForDrainage;
            _checkForFrost = checkForFrost;
            _checkForMissionCritical = checkForMissionCritical;

            // Pending-change notifications from the six frost and drainage bindings re-run the
            // enable check while the user edits, before changes are saved.
            controller.RequestNotificationOnChangeWithPending<UseFrostHelper>(this);
            controller.RequestNotificationOnChangeWithPending<FrostStateProjectValues>(this);
            controller.RequestNotificationOnChangeWithPending<FrostStationProjectValues>(this);
            controller.RequestNotificationOnChangeWithPending<UseDrainageHelper>(this);
            controller.RequestNotificationOnChangeWithPending<DrainageStateProjectValues>(this);
            controller.RequestNotificationOnChangeWithPending<DrainageStationProjectValues>(this);
        }

        protected override void OnEnableAndVisibleCheck()
        {
            if (ctl != null)
            {
                // Enabled first so that a missing project, or every check passing, leaves the
                // button usable.
                ctl.Enabled = true;
            }

            // With no project no check runs and the current error text is left as it is.
            if (controller.Project == null) { return; }

            // The controller's form state check runs first; if it fails, its reason is shown and
            // the later checks are skipped.
            var state = controller.CurrentFormState(_checkForFrost);

            if (state.IsConsistent == false)
            {
                ctl.Enabled = state.IsConsistent;
                _errorProvider.SetError(ctl, state.ReasonForInconsistency);
                return;
            }

            if (_checkForDrainage)
            {
                if (controller.Project?.AccountForDrainage == true)
                {
                    // Drainage needs both a region and a station; an empty value in either blocks
                    // closing.
                    if (controller.Project.UID_AnalysisDrainageStateCountryUniqueID == "" || controller.Project.UID_AnalysisDrainageStationUniqueID == "")
                    {
                        ctl.Enabled = false;
                        _errorProvider.SetError(ctl, @"Please specify a drainage state and station.");
                        return;
                    }
                }
            }

            if (_checkForMissionCritical)
            {
                if (controller.Project?.UseMissionAircraft == true && controller.Project.UID_MissionVehicle == "")
                {
                    ctl.Enabled = false;
                    _errorProvider.SetError(ctl, @"Please specify a mission critical aircraft.");
                    return;
                }
            }

            // Reached only when no check failed, so any earlier error text is cleared.
            _errorProvider.SetError(ctl, "");
        }
    }

    internal class FrostStationMapHelper : ButtonHelper
    {
        internal FrostStationMapHelper(ProjectValuesController controller, IEvaluationUI form, BindingBase parent)
            : base(controller, form.FrostStationMapButton, @"Use a map to select the climate/frost station", parent)
        {
            controller.AddBinding(new FrostStateProjectValues(controller, form, this));
        }

        /// <summary>
        /// Opens the station map at the project's current frost region and station.
        /// </summary>
        protected override void OnClick(object sender, EventArgs e)
        {
            var x = StationMap.SelectionStation(Form, @"Select Climate/Frost Station", controller.DataContext.Climate.Frost.StationLocations(), controller.Project.UID_AnalysisFrostCityCountyUniqueID,
                controller.Project.UID_AnalysisFrostStationUniqueID);

            // A null result leaves the project as it is; otherwise the region and station are
            // stored together and listeners are refreshed.
            if (x != null)
            {
                controller.Project.SetUID_AnalysisFrostCityCountyUniqueID(x.RegionUID, ErrorLoggingKey);
                controller.Project.SetUID_AnalysisFrostStationUniqueID(x.StationUID, ErrorLoggingKey);
                NotifyInterestedParties();
            }

        }
    }

    internal class DrainageStationMapHelper : ButtonHelper
    {
        internal DrainageStationMapHelper(ProjectValuesController controller, IEvaluationUI form, BindingBase parent)
            : base(controller, form.DrainageStationMapButton, @"Use a map to select the drainage station", parent)
        {
            // Registers the drainage region combo, which in turn registers the drainage station
            // combo and its info button.
            controller.AddBinding(new DrainageStateProjectValues(controller, form, this));
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            var x = StationMap.SelectionStation(Form, @"Select Drainage Station", controller.DataContext.Climate.Drainage.StationLocations(), controller.Project.UID_AnalysisDrainageStateCountryUniqueID,
                controller.Project.UID_AnalysisDrainageStationUniqueID);

            if (x != null)
            {
                // The map result is written straight to the drainage properties, with both values
                // taken from the same pick.
                controller.Project.UID_AnalysisDrainageStateCountryUniqueID = x.RegionUID;
                controller.Project.UID_AnalysisDrainageStationUniqueID = x.StationUID;
                NotifyInterestedParties();
            }
        }
    }
}
