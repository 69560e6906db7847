/*
 * Groups the controls by task: lock and status, freezing season, criteria and traffic, frost,
 * drainage and climate. Helpers reach the site and project editor through EvaluationMain and every
 * other control directly, checking each one for null.
 */
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The controls of a project values screen (ProjectValuesForEvaluation, ProjectValuesForDesign)
    /// that the project helpers bind. A screen returns null for a control it does not show.
    /// </summary>
    public interface IEvaluationUI
    {
        IEvaluationEditUI EvaluationMain { get; }
        TextBox DesignerTextbox { get; }
        Button EvaluationLockCommand { get; }
        Label EvaluationLockLabel { get; }
        Button EvaluationStatusCommand { get; }
        Button ReportsCommand { get; }

        /// <summary>
        /// Bounds of the freezing season, with a button that resets them.
        /// </summary>
        ComboBox FreezingStartMonthCombo { get; }
        ComboBox FreezingSeasonEndMonthCombo { get; }
        Button FreezingSeasonResetCommand { get; }

        /// <summary>
        /// Evaluation criteria and traffic pattern choices, with the overlay and alpha options.
        /// </summary>
        ComboBox APERigidCriteriaCombobox { get; }
        ComboBox LEEPRigidFailureSCICombobox { get; }
        ComboBox TrafficPatternCombobox { get; }
        Button EditTrafficPatternsCommand { get; }
        CheckBox CalculateOverlayCheckbox { get; }
        CheckBox UseAlphaCheckbox { get; }
        RadioButton optModRedFactors { get; }
        RadioButton optFassiFair { get; }
        GroupBox modulusReductionGrp { get; }

        /// <summary>
        /// Frost and drainage each pair a checkbox with a workflow container, a state and a station
        /// combo, an info picture and button, and a map button.
        /// </summary>
        CheckBox EvidenceOfFrostCheckbox { get; }
        Control EvidenceOfFrostWorkflow { get; }
        ComboBox FrostStateCombobox { get; }
        ComboBox FrostStationCombobox { get; }
        PictureBox FrostInfoPictureBox { get; }
        Button FrostInfoCommand { get; }
        Button FrostStationMapButton { get; }

        CheckBox DrainageCheckbox { get; }
        Control DrainageWorkflow { get; }
        ComboBox DrainageStateCombobox { get; }
        ComboBox DrainageStationCombobox { get; }
        PictureBox DrainageInfoPictureBox { get; }
        Button DrainageInfoCommand { get; }
        Button DrainageStationMapButton { get; }

        ToolTip Tooltip { get; }

        Button BackcalcParamsCommand { get; }
        Button ClimateDataCommand { get; }

        /// <summary>
        /// The project the screen opens on.
        /// </summary>
        string InitialProjectUID { get; set; }

        /// <summary>
        /// Typed as Control, so any container can serve as these workflow areas.
        /// </summary>
        Control DefaultSettingsWorkflow { get; }
        Control ClimateWorkflow { get; }

        Button SetDailyHighsAndLowsCommand { get; }
        Button CloseButton { get; }
        ErrorProvider FormErrorProvider { get; }

        /// <summary>
        /// The only concrete control class here that does not come from Windows Forms.
        /// </summary>
        peldeNia.uscMissionCriticalAircraft MissionCriticalAircraftControl { get; }
    }
}
