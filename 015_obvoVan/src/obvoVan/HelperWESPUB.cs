/*
 * Binds the project-level default values on a form to the project currently held by a
 * ProjectValuesController. Each helper wraps one control (button, combo box, checkbox or radio
 * group), reads its value from controller.Project, writes edits back and usually calls
 * SavePendingChanges at once, and sets Enabled and Visible in OnEnableAndVisibleCheck from whether
 * a project exists and whether its PreventChanges flag is set. UseFrostHelper creates the
 * freezing-season month combos, the reset button and the frost workflow as its children. The
 * mission critical aircraft bindings form a chain in which each level registers the next, all
 * reading the same project.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;

namespace obvoVan
{
    #region Controllers
    //**********************controllers*************************************

    //****************
    internal class FreezingSeasonResetButtonHelper : Button<ProjectValuesController, Form>
    {
        /// <summary>
        /// Binds the reset command control; the tooltip text is the only extra setup, and all state
        /// comes from controller.Project on each check.
        /// </summary>
        internal FreezingSeasonResetButtonHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent) : base(controller, UI.FreezingSeasonResetCommand, "Resets the freezing season to the calculated values based on the selected climate station", parent){
            
        }

        /// <summary>
        /// Visibility and enabling are judged separately: visible when frost is allowed (project
        /// present, not locked, EvidenceOfFrost set); enabled only if Frost data also exists and at
        /// least one stored month differs from its average. Example: averages start 11 and end 3,
        /// project holds 11 and 3, so the button is visible but disabled; change the end month to 4
        /// and it becomes enabled.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            bool frostAllowed = this.controller.Project != null && !controller.Project.PreventChanges && controller.Project.EvidenceOfFrost;
            bool show = frostAllowed;
            if (show)
            {
                // Frost is checked before its average months are read below, so a project without
                // frost data leaves the button disabled instead of failing.
                show &= controller.Project.Frost != null;
            }

            if (show)
            {
                int month = controller.Project.Frost.AverageFreezingSeasonStartMonth;
                int endMonth = controller.Project.Frost.AverageFreezingSeasonEndMonth;
                show &=
                    ((controller.Project.FreezingSeasonStartMonth != month) ||
                    controller.Project.FreezingSeasonEndMonth != endMonth);
            }
            // Visible uses frostAllowed rather than show, so a button whose months already match
            // stays on screen but greyed out.
            ctl.Visible = frostAllowed;
            this.ctl.Enabled = show;

        } 

        /// <summary>
        /// Relies on the button being enabled only when Project and Frost are non-null, since
        /// neither is checked here.
        /// </summary>
        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
            // Both months go through the project's setter methods with ErrorLoggingKey rather than
            // direct property writes.
            controller.Project.SetFreezingSeasonStartMonth(this.controller.Project.Frost.AverageFreezingSeasonStartMonth,this.ErrorLoggingKey);
            controller.Project.SetFreezingSeasonEndMonth(this.controller.Project.Frost.AverageFreezingSeasonEndMonth,this.ErrorLoggingKey);
            NotifyInterestedParties();
            // Re-running the check after the copy disables the button, because the stored months
            // now equal the averages.
            this.OnEnableAndVisibleCheck();

        }

    }


    //****************
    internal class FreezingSeasonStartMonthHelper : ComboBoxBoundMonthHelperProject
    {
        /// <summary>
        /// Month combo bound to the project's freezing season start month.
        /// </summary>
        internal FreezingSeasonStartMonthHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent) : base(controller, UI.FreezingStartMonthCombo, "Freezing season start month", parent) 
        {
            // Registers with the controller, naming FreezingSeasonResetButtonHelper, so changes to
            // this month are tied to the reset button, whose enabled state depends on it.
            this.controller.RequestNotificationOnChangeWithPending<FreezingSeasonResetButtonHelper>(this);
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // Assigned after the base call, so this frost condition replaces whatever Enabled
            // value the base set.
            ctl.Enabled = this.controller.Project != null && !controller.Project.PreventChanges && controller.Project.EvidenceOfFrost;
        }
        protected override int ValueFromController
        {
            get
            {
                // No null guard on Project, so this read assumes a project is selected.
                return controller.Project.FreezingSeasonStartMonth;
            }
        }
        protected override void SetValueToController(int newValue)
        {
            // The new month is written through SetFreezingSeasonStartMonth with this binding's
            // ErrorLoggingKey.
            this.controller.Project.SetFreezingSeasonStartMonth(newValue,this.ErrorLoggingKey);
        }
    }

    //****************
    internal class FreezingSeasonEndMonthHelper : ComboBoxBoundMonthHelperProject
    {
        /// <summary>
        /// Mirror of the start month helper, bound to the end month.
        /// </summary>
        internal FreezingSeasonEndMonthHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent) : base(controller, UI.FreezingSeasonEndMonthCombo, "Freezing season end month", parent) 
        {
            // Same registration as the start month combo, so editing either month affects the
            // reset button.
            this.controller.RequestNotificationOnChangeWithPending<FreezingSeasonResetButtonHelper>(this);
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Same frost condition as the start month combo, overriding the base result.
            ctl.Enabled = this.controller.Project != null && !controller.Project.PreventChanges && controller.Project.EvidenceOfFrost;
        }
        protected override int ValueFromController
        {
            get
            {
                return controller.Project.FreezingSeasonEndMonth;
            }
        }
        protected override void SetValueToController(int newValue)
        {
            // The new month is written through SetFreezingSeasonEndMonth with ErrorLoggingKey.
            this.controller.Project.SetFreezingSeasonEndMonth(newValue, this.ErrorLoggingKey);
        }
    }

    //****************
    internal class cboRigidCriteriaHelper : ComboboxHelper
    {
        /// <summary>
        /// Binds the project's default rigid criteria, stored as the UniqueID string of the chosen
        /// list entry.
        /// </summary>
        internal cboRigidCriteriaHelper(ProjectValuesController controller, IEvaluationUI UI, Projects Project)
            : base(controller, UI.APERigidCriteriaCombobox, "default rigid criteria for evaluations", Project)

        {
            //if the project changes and the list of criteria changes the list need to be reloaded
            this.controller.RequestNotificationOnChangeWithPending<ProjectService>(this);
        
        }
        protected override void LoadStaticMembers()
        {
            // Items show "Name" and carry "UniqueID" as value, so StringValue is compared against
            // and set to criteria UIDs.
            this.LoadComboBox("Name", "UniqueID", this.controller.DataContext.DropLists.RigidCriteriaList());
        }
        protected override String StringValue
        {
            // With no project the combo sees an empty string.
            get { return controller.Project?.UID_DefaultRigidCriteria ?? ""; }
            set 
            {
                if (controller.Project!=null)
                {
                    controller.Project.UID_DefaultRigidCriteria = value;
                    // Each selection is saved at once; with no project the value is dropped
                    // silently.
                    this.controller.SavePendingChanges();
                }
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            // Base is not called, so enabling here depends only on controller.AllowChanges.
            this.ctl.Enabled = this.controller.AllowChanges;
        }

    }


    //****************
    internal class cboRigidFailureSCI : ComboboxHelper
    {
        /// <summary>
        /// Binds the project's default failure SCI, a number shown through a combo whose values
        /// come from the FCI list.
        /// </summary>
        internal cboRigidFailureSCI(ProjectValuesController controller, IEvaluationUI UI, Projects Project) : base(controller, UI.LEEPRigidFailureSCICombobox, "default rigid failure SCI for evaluations", Project)
        {
            this.controller.RequestNotificationOnChangeWithPending<ProjectService>(this);
        }
        protected override void LoadStaticMembers()
        {
            this.LoadComboBox("Name", "UniqueID", this.controller.DataContext.DropLists.FCIList());
        }
        protected override String StringValue
        {
            // The number is turned into its string so it can match the combo's values; with no
            // project the null-conditional chain yields null and "0" is used.
            get { return controller.Project?.DefaultFailureSCI.ToString()??"0"; }
            set 
            {
                if (controller.Project != null)
                {
                    // The selected string is turned back into a number by AllowNull.DoubleValue
                    // before being stored.
                    controller.Project.DefaultFailureSCI = AllowNull.DoubleValue(value);
                    this.controller.SavePendingChanges();
                }
            }
        }
        
        protected override void OnEnableAndVisibleCheck()
        {
            this.ctl.Enabled = this.controller.AllowChanges;
        }
    }

    //****************
    internal class TrafficPatternHelper : ComboboxHelper
    {
        /// <summary>
        /// Traffic patterns belong to the selected project, so the list is filled on change
        /// notifications and not in a static load.
        /// </summary>
        internal TrafficPatternHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase Parent) : base(controller, UI.TrafficPatternCombobox, "Select Default Traffic Pattern", Parent) { }
        protected override String StringValue
        {
            get { return controller.Project?.UID_DefaultTrafficPattern ?? ""; }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.UID_DefaultTrafficPattern = value;
                    this.controller.SavePendingChanges();
                }
            }
        }
        /// <summary>
        /// The list is rebuilt for the current project before the base handling runs, so the
        /// selection is applied against current items.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            ReloadList();
            base.OnNotificationOfChange(ItemChanged);
        }
        /// <summary>
        /// With no project the previous items stay in place, but the base notification with a null
        /// item still runs.
        /// </summary>
        internal void ReloadList()
        {
            //LoadComboBox does not work that well when called in the constructor
            if (controller.Project != null)
            {
                this.LoadComboBox("Name", "UniqueID", controller.Project.Traffic.PatternList());
            }
            // Because OnNotificationOfChange calls this and then its own base, one change
            // notification runs the base handler twice.
            base.OnNotificationOfChange(null);
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            this.ctl.Enabled = this.controller.AllowChanges;
        }
        /// <summary>
        /// Runs when some project's pattern list changes; the base handler is always called first.
        /// </summary>
        public override void OnTrafficPatternsListChanged(string projectUID)
        {
            base.OnTrafficPatternsListChanged(projectUID);
            // Reloads only for the displayed project; with no project the comparison is against
            // "", so only an empty projectUID would trigger a reload.
            if (projectUID == (controller?.Project?.UniqueID ?? ""))
            {
                ReloadList();
            }

        }
    }

    /// <summary>
    /// Top of a three-level chain on the same panel: it sets the caption and adds
    /// ProjectMissionCriticalAircraft, which in turn adds ProjectMissionCriticalLoad.
    /// </summary>
    internal class ProjectUseMissionCriticalAircraft : UseMissionCriticalAircraft
    {
        internal ProjectUseMissionCriticalAircraft(ProjectValuesController Controller, peldeNia.uscMissionCriticalAircraft panel, BindingBase parent) : base(Controller, panel, parent)
        {
            ctl.Text = "Specify default mission critical aircraft";
            this.controller.AddBinding<ProjectMissionCriticalAircraft>(new ProjectMissionCriticalAircraft(Controller, panel, this));
        }
        protected override IHaveMissionCriticalAircraft BoundObject
        {
            // The controller is cast to ProjectValuesController to reach Project, which serves as
            // the IHaveMissionCriticalAircraft source.
            get { return (controller as ProjectValuesController).Project; }
        }
    }

    internal class ProjectMissionCriticalAircraft : MissionCriticalAircraft
    {
        internal ProjectMissionCriticalAircraft(ProjectValuesController Controller, peldeNia.uscMissionCriticalAircraft panel, UseMissionCriticalAircraft parent) : base(Controller, panel, parent)
        {
            // Adds the load binding with this aircraft binding as its parent.
            this.controller.AddBinding<ProjectMissionCriticalLoad>(new ProjectMissionCriticalLoad(Controller, panel, this));
        }
        protected override IHaveMissionCriticalAircraft BoundObject
        {
            get { return (controller as ProjectValuesController).Project; }
        }
    }

    internal class ProjectMissionCriticalLoad : MissionCriticalLoad
    {
        internal ProjectMissionCriticalLoad(ProjectValuesController Controller, peldeNia.uscMissionCriticalAircraft panel, MissionCriticalAircraft parent) : base(Controller, panel, parent)
        {
            // The ACN panel is hidden when the panel edits project defaults.
            panel.AircraftACNPanel.Visible = false;
        }
        protected override IHaveMissionCriticalAircraft BoundObject
        {
            get { return (controller as ProjectValuesController).Project; }
        }
    }


    #endregion

    #region MELMELIN

    //**********************checkboxes*************************************

    //****************
    internal class chkCalcOverlayHelper : CheckBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Binds the project's default for calculating overlays on new evaluations.
        /// </summary>
        internal chkCalcOverlayHelper(ProjectValuesController controller, IEvaluationUI UI, Projects Project) : base(controller, UI.CalculateOverlayCheckbox, "value will be used when creating evaluations", "Project Values", true, Project) { }
        protected override Boolean BooleanValue
        {

            // Reads false when no project is selected.
            get { return controller.Project?.DefaultCalculateOverlays ?? false; }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.DefaultCalculateOverlays = value;
                    // Each toggle is saved at once; with no project the click has no effect on
                    // data.
                    this.controller.SavePendingChanges();
                }
            }
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = controller.Project != null;
            // PreventChanges == false on a null-conditional result is false when Project is null,
            // so the box is disabled then as well as when the project is locked.
            ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }

    //****************
    internal class chkUseAlphaHelper : CheckBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Same pattern as the overlay checkbox, bound to DefaultUseAlpha.
        /// </summary>
        internal chkUseAlphaHelper(ProjectValuesController controller, IEvaluationUI UI, Projects Project) : base(controller, UI.UseAlphaCheckbox, "value will be used when creating evaluations", "Project Values", true, Project) { }
        protected override Boolean BooleanValue
        {

            get { return controller.Project?.DefaultUseAlpha ?? false; }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.DefaultUseAlpha = value;
                    this.controller.SavePendingChanges();
                }
            }
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = controller.Project != null;
            // Disabled both with no project and with a locked project.
            ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }

    //****************
    internal class ThawModulusReductionMethodHelper : NominalValueRadioButtons<ProjectValuesController, Form>
    {
        /// <summary>
        /// Index 0 stands for UseModulusReductionFactors; every other state is treated as
        /// UseFassiFairValues.
        /// </summary>
        private RadioButton[] _radioButtons;
        internal ThawModulusReductionMethodHelper(ProjectValuesController controller, RadioButton[] radioButtons, Projects Projects, GroupBox modulusReductionMethodGrp) : base(controller, radioButtons, "", "", true, Projects, modulusReductionMethodGrp) 
        {
            _radioButtons = radioButtons;
        }
        /// <summary>
        /// Empty string when no project; the setter saves each change immediately.
        /// </summary>
        protected string StringValue
        {
            get { return controller.Project?.DefaultModulusReductionMethod ?? ""; }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.DefaultModulusReductionMethod = value;
                    this.controller.SavePendingChanges();
                }
            }
        }

        //Override that is called when clicked (for events other than value changed)
        protected override void OnRadioButtonClick(Object sender, EventArgs e)
        {
            // Only the first button is inspected, so any state where it is unchecked stores
            // UseFassiFairValues.
            if (_radioButtons[0].Checked) //Use Modulus Reduction Factors
            {
                controller.Project.DefaultModulusReductionMethod = StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors;
            }
            else
            {
                // The value is assigned directly rather than through StringValue, then listeners
                // are notified.
                controller.Project.DefaultModulusReductionMethod = StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseFassiFairValues;
            }
            NotifyInterestedParties();
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = controller.Project != null;
            ctl.Enabled = controller.Project?.PreventChanges == false;
            if (controller.Project != null)
            {
                // Project value is pushed to the buttons on each check; any value other than
                // UseModulusReductionFactors, including an empty one, selects the second button.
                if (controller.Project.DefaultModulusReductionMethod == StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors)
                {
                    _radioButtons[0].Checked = true;
                }
                else
                {
                    _radioButtons[1].Checked = true;
                }
            }
        }


    }

    //****************
    internal class UseFrostHelper : CheckBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Frost checkbox that also owns the freezing-season controls: each month combo is added
        /// only if its control exists on the UI, the reset button only if both exist, and
        /// FrostWorkflow is always added.
        /// </summary>
        internal UseFrostHelper(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent) : base(controller, UI.EvidenceOfFrostCheckbox, "value will be used when creating evaluations", "Project Values", true, parent) 
        {
            if (UI.FreezingStartMonthCombo != null)
            {
                controller.AddBinding<FreezingSeasonStartMonthHelper>(new FreezingSeasonStartMonthHelper(controller, UI, this));
            }
            if (UI.FreezingSeasonEndMonthCombo != null)
            {
                controller.AddBinding<FreezingSeasonEndMonthHelper>(new FreezingSeasonEndMonthHelper(controller, UI, this));
            }
            if (UI.FreezingStartMonthCombo != null && UI.FreezingSeasonEndMonthCombo != null)
            {
                controller.AddBinding<FreezingSeasonResetButtonHelper>(new FreezingSeasonResetButtonHelper(controller, UI, this));
            }
            controller.AddBinding<FrostWorkflow>(new FrostWorkflow(controller, UI, this));
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            // Changes reported by child bindings are passed on to this binding's own listeners.
            NotifyInterestedParties();
        }

        /// <summary>
        /// Marks every layer set of an evaluation as dirty when that evaluation's FDR reports frost
        /// damage; evaluations with no FDR or no damage are left alone, and sets already dirty are
        /// not written again.
        /// </summary>
        private void flagFrostLayerSetsAsDirty(IEnumerable<IHaveFDR> evaluations)
        {
            foreach (IHaveFDR ev in evaluations)
            {
                if ((ev.FDR != null) && (ev.FDR.EvidenceOfFrostDamage))
                {
                    foreach (ILayerSet layerSet in ev.Layersets)
                    {
                        if (!layerSet.SYS_Dirty)
                        {
                            layerSet.SYS_Dirty = true;
                        }
                    }
                }
            }
        }

        protected override Boolean BooleanValue
        {
            get { return controller.Project?.EvidenceOfFrost ?? false; }
            set
            {
                if (controller.Project != null)
                {
                    controller.Project.EvidenceOfFrost = value;
                    // Both APE and LEEP evaluations are scanned so frost-damaged layer sets are
                    // flagged before listeners react to the new flag.
                    flagFrostLayerSetsAsDirty(controller.Project.APE_Leep.APEEvaluations);
                    flagFrostLayerSetsAsDirty(controller.Project.APE_Leep.LEEPEvaluations);

                    // The controller is told about the frost change before other bindings are
                    // notified.
                    controller.SelectedProjectIncludeFrostChanged();
                    NotifyInterestedParties();
                    // The save runs on the calling thread once the notifications above have
                    // refreshed the screen.
                    this.controller.SavePendingChanges();
                }
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = controller.Project != null;
            // Visible only with a project, enabled only when that project is not locked.
            ctl.Enabled = controller.Project?.PreventChanges == false;
        }

    }


    //**********************comboboxes*************************************

    //****************
    internal abstract class ComboBoxProjectValues : ComboBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Base for project combos; all of them report "Evaluation Manager Form" as their location,
        /// and the second constructor also attaches an edit button.
        /// </summary>
        internal ComboBoxProjectValues(ProjectValuesController Controller, ComboBox ctl, String ToolTipText, BindingBase Parent) : base(Controller, ctl, ToolTipText, "Evaluation Manager Form", Parent) { }

        internal ComboBoxProjectValues(ProjectValuesController Controller, ComboBox ctl, String ToolTipText, BindingBase Parent, Button edit) : base(Controller, ctl, ToolTipText, "Evaluation Manager Form", Parent, EditButton: edit) { }

        protected override void OnEnableAndVisibleCheck()
        {
            // With nothing bound, Enabled is left as it was; the base check is not called here.
            if (ObjectBeingBound != null)
            {
                Boolean allowChanges = false;
                if (controller.Project != null)
                {
                    // Enabled tracks the project's lock flag; with no project the combo is
                    // disabled.
                    allowChanges = !controller.Project.PreventChanges;
                }
                this.ctl.Enabled = allowChanges;
            }
        }
    }
    #endregion

}
