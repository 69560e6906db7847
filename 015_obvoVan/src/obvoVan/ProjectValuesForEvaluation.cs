/*
 * Exposes this form's controls to an evaluation controller through the IEvaluationUI interface, so
 * the form holds almost no behaviour of its own. The two-argument constructor builds a
 * ProjectValuesController for the chosen test type and registers a binding helper that receives
 * the controller, the form and the project UID. The interface members mostly return designer
 * controls, and those this form does not have come back as null. Closing turns the controller's
 * change flags into a DialogResult, tells the controller the dialog is complete, and then closes.
 */
using System;
using pc07.UI.Common;
using SMS04AddIn.ORMapping;
using System.Windows.Forms;
using peldeNia;

namespace obvoVan
{
    /// <summary>
    /// Form for editing the project values used by evaluations
    /// </summary>
    public partial class ProjectValuesForEvaluation : Form, IEvaluationUI
    {
        #region Constructor

        /// <summary>
        /// Only the two-argument constructor assigns this. After the parameterless constructor it
        /// stays null, and both cmdClose_Click and LastSelectedProjectUID read it.
        /// </summary>
        private readonly ProjectValuesController _controller;

        /// <summary>
        /// ProjectValuesForEvaluation
        /// </summary>
        public ProjectValuesForEvaluation()
        {
            // The two-argument constructor chains here through this(), so every designer control
            // exists before the binding helper is handed the form.
            InitializeComponent();
        }

        /// <summary>
        /// Opens on the given project, with a controller for the given kind of evaluation.
        /// </summary>
        public ProjectValuesForEvaluation(String projectUID, pc07.Evaluation_Test_Types testType) : this()
        {
            _controller = new ProjectValuesController(testType);
            // The form is passed twice, once for each of two helper parameters. The binding is
            // registered on the same controller that the close handler later queries.
            _controller.AddBinding(new ProjectValuesForEvaluationFormHelper(_controller, this, this, projectUID));
        }

        #endregion Constructor

        #region Methods

        /// <summary>
        /// Because cmdClose is also the form's AcceptButton, pressing Enter reaches this handler
        /// too.
        /// </summary>
        private void cmdClose_Click(Object sender, EventArgs e)
        {
            // Precedence is Yes, then OK, then Cancel. A changed project list gives Yes even when
            // ProjectsModified is true. With no list change, modified projects give OK, and
            // nothing changed gives Cancel.
            if (_controller.ProjectListChanged)
                this.DialogResult = DialogResult.Yes;
            else
                this.DialogResult = _controller.ProjectsModified ? DialogResult.OK : DialogResult.Cancel;
            // This runs after DialogResult is set and before Close, so the controller finishes
            // while the result is already fixed.
            _controller.OnDialogComplete();
            Close();
        }

        #endregion Methods

        #region Properties

        internal String LastSelectedProjectUID
        {
            // ProjectUID is read through the base controller type
            // pcFormControllerBase<IDataContext, pc07.IAmDaldaraProject>.
            get { return ((pcFormControllerBase<IDataContext, pc07.IAmDaldaraProject>)_controller).ProjectUID; }
        }

        IEvaluationEditUI IEvaluationUI.EvaluationMain
        {
            get
            {
                return uscEvaluationMain;
            }
        }

        Button IEvaluationUI.EvaluationLockCommand
        {
            get
            {
                return cmdLockEvaluation;
            }
        }

        /// <summary>
        /// This returns null, as do EvaluationStatusCommand and ReportsCommand, because the form
        /// has no such controls. Consumers of IEvaluationUI receive null for them.
        /// </summary>
        Label IEvaluationUI.EvaluationLockLabel
        {
            get
            {
                return null;
            }
        }

        Button IEvaluationUI.EvaluationStatusCommand
        {
            get
            {
                return null;
            }
        }

        Button IEvaluationUI.ReportsCommand
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// The freezing-season start and end map to the controls named cboThawFrom and cboThawTo.
        /// </summary>
        ComboBox IEvaluationUI.FreezingStartMonthCombo
        {
            get
            {
                return cboThawFrom;
            }
        }

        ComboBox IEvaluationUI.FreezingSeasonEndMonthCombo
        {
            get
            {
                return cboThawTo;
            }
        }

        Button IEvaluationUI.FreezingSeasonResetCommand
        {
            get
            {
                return cmdResetFreezingSeason;
            }
        }

        /// <summary>
        /// This combo holds three fixed items set in the designer.
        /// </summary>
        ComboBox IEvaluationUI.APERigidCriteriaCombobox
        {
            get { return cboRigidCriteria; }
        }

        ComboBox IEvaluationUI.LEEPRigidFailureSCICombobox
        {
            get { return cboRigidFailureSCI; }
        }

        ComboBox IEvaluationUI.TrafficPatternCombobox
        {
            get { return cboTrafficPattern; }
        }

        Button IEvaluationUI.EditTrafficPatternsCommand
        {
            get { return cmdNewTrafficPattern; }
        }
        /// <summary>
        /// The expression-bodied members map further interface slots directly to designer fields,
        /// including the two radio buttons and their group box.
        /// </summary>
        CheckBox IEvaluationUI.CalculateOverlayCheckbox => chkCalcOverlay; 
        CheckBox IEvaluationUI.UseAlphaCheckbox => chkUseAlpha;
        RadioButton IEvaluationUI.optModRedFactors => optModRedFactors;
        RadioButton IEvaluationUI.optFassiFair => optFassiFair;
        GroupBox IEvaluationUI.modulusReductionGrp => grpThawReduction;
        CheckBox IEvaluationUI.EvidenceOfFrostCheckbox => chkEvidenceOfFrost;
        

        ComboBox IEvaluationUI.FrostStateCombobox => frostStateOrCountyComboBox;

        ComboBox IEvaluationUI.FrostStationCombobox => frostWeatherStationComboBox;

        PictureBox IEvaluationUI.FrostInfoPictureBox => frostInfoPictureBox;

        ToolTip IEvaluationUI.Tooltip => ToolTip;

        Button IEvaluationUI.FrostInfoCommand => frostDetailButton;

        Button IEvaluationUI.FrostStationMapButton => cmdStationFromMap;
        Button IEvaluationUI.BackcalcParamsCommand => cmdBackCalcParams;

        /// <summary>
        /// This is an auto-property stored on the form. Nothing in this file assigns it.
        /// </summary>
        String IEvaluationUI.InitialProjectUID { get; set; }
        Control IEvaluationUI.EvidenceOfFrostWorkflow
        {
            get
            {
                return grpFrostWorkflow;
            }
        }
        /// <summary>
        /// All drainage members, the checkbox, workflow, combos, picture box and buttons, return
        /// null because this form has no drainage section.
        /// </summary>
        CheckBox IEvaluationUI.DrainageCheckbox
        {
            get
            {
                return null;
            }
        }
        Control IEvaluationUI.DrainageWorkflow
        {
            get
            {
                return null;
            }
        }
        ComboBox IEvaluationUI.DrainageStateCombobox
        {
            get
            {
                return null;
            }
        }
        ComboBox IEvaluationUI.DrainageStationCombobox
        {
            get
            {
                return null;
            }
        }
        PictureBox IEvaluationUI.DrainageInfoPictureBox
        {
            get
            {
                return null;
            }
        }
        Button IEvaluationUI.DrainageInfoCommand
        {
            get
            {
                return null;
            }
        }
        Button IEvaluationUI.DrainageStationMapButton
        {
            get
            {
                return null;
            }
        }
        TextBox IEvaluationUI.DesignerTextbox
        {
            get
            {
                return null;
            }
        }
        /// <summary>
        /// The workflow members return whole group boxes, so any change applied through them
        /// reaches every control inside.
        /// </summary>
        Control IEvaluationUI.DefaultSettingsWorkflow
        {
            get
            {
                return grpDefaultEvaluationSettings;
            }
        }
        Control IEvaluationUI.ClimateWorkflow
        {
            get
            {
                return grpClimate;
            }
        }


        Button IEvaluationUI.ClimateDataCommand
        {
            get
            {
                return bClimateData;
            }
        }

        Button IEvaluationUI.SetDailyHighsAndLowsCommand
        {
            get
            {
                return cmdSetDailyHighLows;
            }
        }
        /// <summary>
        /// The Click handler is already wired in InitializeComponent, so anything attached through
        /// this property runs in addition to cmdClose_Click.
        /// </summary>
        Button IEvaluationUI.CloseButton
        {
            get
            {
                return cmdClose;
            }
        }

        /// <summary>
        /// The designer sets this provider to never blink and scopes it to this form.
        /// </summary>
        ErrorProvider IEvaluationUI.FormErrorProvider
        {
            get
            {
                return errorProvider1;
            }
        }

        uscMissionCriticalAircraft IEvaluationUI.MissionCriticalAircraftControl
        { 
            get
            {
                return uscMissionCriticalAircraft;
            }
        }
        #endregion Properties
    }

}
