/*
 * Defines four button helpers built on ButtonHelper, each opening a project-related dialog: a
 * climate data summary, frost station details, backcalculation parameter defaults and traffic
 * pattern management. Each is built from the ProjectValuesController, a command taken from
 * IEvaluationUI and a parent. Each reacts to a click in OnClickAsync by reading the controller's
 * current Project and showing a modal dialog. The backcalculation and traffic helpers then write
 * the chosen values back onto that project. Enablement is decided in OnEnableAndVisibleCheck
 * overrides, which require a loaded project for the climate and frost buttons.
 */
using System;
using System.Windows.Forms;
using SpreadsheetLight;
using DocumentFormat.OpenXml.Spreadsheet;
using SMS04.ApplicationAddIns;
using pc07.UI.Common;
using obvoVan;
using SMS04AddIn.UI;


namespace obvoVan
{
    internal class ClimateDataHelper : obvoVan.ButtonHelper
    {
        internal ClimateDataHelper(obvoVan.ProjectValuesController controller,
            IEvaluationUI UI, SMS04AddIn.UI.BindingBase parent)
            : base(controller, UI.ClimateDataCommand, "Review Climate Data", parent)
		{
		}
        /// <summary>
        /// The awaited task is already complete, so the rest of the method runs straight through;
        /// because the dialog is modal, disposal and notification happen only after the user closes
        /// it.
        /// </summary>
        protected override async System.Threading.Tasks.Task OnClickAsync(object sender, EventArgs e)
        {
            await System.Threading.Tasks.Task.CompletedTask;

            ClimateDataController ClimateController = new ClimateDataController();
            ClimateController.Project = base.controller.Project;
            peldeNia.ClimateDataSummary ClimateControllerDlg = new peldeNia.ClimateDataSummary(ClimateController);
            ClimateControllerDlg.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            ClimateControllerDlg.ShowDialog(this.Form);
            ClimateControllerDlg.Dispose();
            // Listeners are notified whatever the dialog result was, since no result is checked.
            NotifyInterestedParties();
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            //enable on projects
            ctl.Enabled = this.controller.Project!=null;
        }
    }

	internal class FrostInfoButtonHelper : obvoVan.ButtonHelper
    {
		internal FrostInfoButtonHelper(obvoVan.ProjectValuesController controller,
			IEvaluationUI UI, SMS04AddIn.UI.BindingBase parent)
			: base(controller, UI.FrostInfoCommand, "Frost Detail Info", parent)
		{
		}

        /// <summary>
        /// Unlike the other helpers, the base click handling runs first, before the frost dialog
        /// opens.
        /// </summary>
        protected override async System.Threading.Tasks.Task OnClickAsync(object sender, System.EventArgs e)
        {
            await base.OnClickAsync(sender, e);
            pc07.UI.Common.FrostDetails FrostDlg = new pc07.UI.Common.FrostDetails();
            FrostDlg.StationInfo = base.controller.Project.Frost;
            // The dialog gets the temperature unit label from the data context so frost
            // temperatures display in the user's units.
            FrostDlg.TemperatureUnit = base.controller.DataContext.UnitsText.Temperature;
            FrostDlg.StartPosition = FormStartPosition.CenterParent;
            FrostDlg.ShowDialog(this.Form);
            FrostDlg.Dispose();
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            //enable on projects
            ctl.Enabled = this.controller.Project != null && this.controller.Project.UID_AnalysisFrostStationUniqueID != "";
        }
	}
	
    /// <summary>
    /// No OnEnableAndVisibleCheck override here, so the base class rule decides whether the button
    /// is enabled.
    /// </summary>
    internal class BackCalcHelper : obvoVan.ButtonHelper
    {
		internal BackCalcHelper(obvoVan.ProjectValuesController controller,
			IEvaluationUI UI, Projects Project)
			: base(controller, UI.BackcalcParamsCommand, "Calculate Defaults", Project)
		{
		}
		protected override async System.Threading.Tasks.Task OnClickAsync(object sender, EventArgs e)
		{
            await System.Threading.Tasks.Task.CompletedTask;
            pc07.IAmDaldaraProject Project = base.controller.Project;
            // The "old" parameter set is filled from the user profile, while the "new" set below
            // comes from the project, so the dialog can show both side by side.
            BackcalculationParameters.backcalcParams oldBackcalculationParametersChange = new BackcalculationParameters.backcalcParams();
            oldBackcalculationParametersChange.maxIterations = controller.DataContext.UserProfile.MaxIterations;
            oldBackcalculationParametersChange.RMSELimits = BackcalculationParameters.StringToLimits (controller.DataContext.UserProfile.RMSELimits);
            oldBackcalculationParametersChange.RMSEModulusValue = controller.DataContext.UserProfile.RMSEModulus;
            oldBackcalculationParametersChange.RMSEDeflectionBasin = controller.DataContext.UserProfile.RMSEBasin;
            oldBackcalculationParametersChange.UseRMSE = controller.DataContext.UserProfile.UseRMSE;

            BackcalculationParameters.backcalcParams newBackcalculationParametersChange = new BackcalculationParameters.backcalcParams()
            {
                maxIterations = AllowNull.IntegerValue(Project.MaxIterations),
                RMSEDeflectionBasin = AllowNull.DoubleValue(Project.RMSEBasinPercent),
                RMSEModulusValue = AllowNull.DoubleValue(Project.RMSEModulusValuesPercent),
                RMSELimits = BackcalculationParameters.StringToLimits(Project.SYS_RMSELimits),
                UseRMSE = Project.SYS_UseRMSE
            };
            // AllowChanges is passed through so the dialog can reflect whether the project may be
            // edited.
            var BackCalcDlg = new BackcalculationParameters(oldBackcalculationParametersChange, newBackcalculationParametersChange,
                controller.DataContext.UserProfile, base.controller.AllowChanges);
            
            // Values reach the project only on OK; any other result leaves the project untouched.
            if (BackCalcDlg.ShowDialog() == DialogResult.OK)
            {
                Project.MaxIterations = newBackcalculationParametersChange.maxIterations;
                Project.RMSEBasinPercent = newBackcalculationParametersChange.RMSEDeflectionBasin;
                Project.RMSEModulusValuesPercent = newBackcalculationParametersChange.RMSEModulusValue;
                // RMSE limits are stored on the project as a string, so they are converted with
                // LimitsToString, mirroring StringToLimits used when reading.
                Project.SYS_RMSELimits = BackcalculationParameters.LimitsToString(newBackcalculationParametersChange.RMSELimits);
                Project.SYS_UseRMSE = newBackcalculationParametersChange.UseRMSE;
            }
        }
	}

	internal class ManageTrafficPatterns : obvoVan.ButtonHelper
	{
		internal ManageTrafficPatterns(obvoVan.ProjectValuesController controller,
			IEvaluationUI UI, Projects Project)
			: base(controller, UI.EditTrafficPatternsCommand, "Manage Traffic Patterns", Project)
		{
		}
		protected override async System.Threading.Tasks.Task OnClickAsync(object sender, EventArgs e)
		{
            await System.Threading.Tasks.Task.CompletedTask;

            pc07.IAmDaldaraProject Project = base.controller.Project;
            // Without a project there is no default pattern to edit, so the click does nothing.
            if (Project == null)
            {
                return;
            }
            string selectedTrafficPatternUID = Project.UID_DefaultTrafficPattern;

            var trafficDialog = new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit,
                selectedTrafficPatternUID, Project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false);
            trafficDialog.ShowTrafficDialog();

            // The default pattern is written only when the dialog's selection differs, avoiding a
            // redundant assignment.
            if (this.controller.Project.UID_DefaultTrafficPattern != trafficDialog.selectedTrafficPatternUID)
            {
                this.controller.Project.UID_DefaultTrafficPattern = trafficDialog.selectedTrafficPatternUID;
            }
            // The traffic pattern list is reloaded on every click that reaches this point, even if
            // the default did not change, because patterns may have been edited in the dialog.
            this.controller.GetBinding<TrafficPatternHelper>().ReloadList();
        }
        protected override void OnEnableAndVisibleCheck()
        {
            // Always enabled, regardless of whether a project is loaded.
            this.ctl.Enabled = true;
        }
    }
}
