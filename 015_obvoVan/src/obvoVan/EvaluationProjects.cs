/*
 * Drives the evaluation list on the project values screen, giving the shared Projects behaviour
 * the evaluation project set, its prompts, and its create and copy flows. The constructor wires
 * climate, default settings, frost, traffic, aircraft, overlay, alpha, thaw modulus, rigid
 * criteria, back-calculation and close bindings to parts of the evaluation UI. It adds the daily
 * highs and lows button only when that command exists. The enable check follows the controller's
 * form state and shows the reason for any inconsistency through the form's error provider. A new
 * evaluation can be seeded with sections, or the dialog can divert to a data import, and copies
 * run under a progress window.
 */
using pc07;
using pc07.UI.Common;

using obvoVan;

using pcToolsCore;

using SMS04.ApplicationAddIns;
using SMS04.DW.User;

using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

using System.Threading.Tasks;
using System.Windows.Forms;


namespace obvoVan {
  internal class EvaluationProjects : Projects {
    /// <summary>
    /// Both fields are taken from the UI at construction, so the enable check can reach the delete
    /// command and set error text on the list control.
    /// </summary>
    private readonly IEvaluationUI _evaluationUI;
    private readonly ErrorProvider _errorProvider;

    internal EvaluationProjects(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
      : base(controller, UI, parent) {
      _errorProvider = UI.FormErrorProvider;
      _evaluationUI = UI;

      controller.AddBinding(new ProjectRequiredWorkflow(controller, UI.ClimateWorkflow, this));
      controller.AddBinding(new HiddenInHistoricalWorkflow(controller, UI.DefaultSettingsWorkflow, this));
      controller.AddBinding(new FrostStationMapHelper(controller, UI, this));
      controller.AddBinding(new UseFrostHelper(controller, UI, this));

      // The button binding is added only when the UI supplies the command; otherwise no binding
      // exists for it.
      if (UI.SetDailyHighsAndLowsCommand != null) {
        controller.AddBinding(new SetDailyHighLowsButton(controller, UI, this));
      }
      controller.AddBinding(new ManageTrafficPatterns(controller, UI, this));
      controller.AddBinding(new ProjectUseMissionCriticalAircraft(controller, UI.MissionCriticalAircraftControl, this));
      controller.AddBinding(new TrafficPatternHelper(controller, UI, this));
      controller.AddBinding(new chkCalcOverlayHelper(controller, UI, this));
      controller.AddBinding(new chkUseAlphaHelper(controller, UI, this));
      // These two option buttons form the choice set for the thaw modulus reduction method,
      // together with the modulus reduction group box.
      RadioButton[] rb = new RadioButton[]{
          UI.optModRedFactors,
          UI.optFassiFair
      };
      controller.AddBinding(new ThawModulusReductionMethodHelper(controller, rb, this, UI.modulusReductionGrp));
      controller.AddBinding(new cboRigidCriteriaHelper(controller, UI, this));
      controller.AddBinding(new cboRigidFailureSCI(controller, UI, this));
      controller.AddBinding(new BackCalcHelper(controller, UI, this));
      controller.AddBinding(new CloseButtonHelper(controller, UI, "", this, false, true, true));
    }

    protected override System.Collections.Generic.IEnumerable<IAmDaldaraProject> MyProjects {
      get {
        return controller.DataContext.Projects.ProjectsForEvaluation;
      }
    }
    protected override string DeleteMessage {
      get {
        return "Are you sure you want to delete this evaluation and all its associated LEEP, APE, DCP, and NDT data? You will not be able to undo this operation";
      }
    }
    protected override string UnlockConfirmationMessage {
      get {
        return "This evaluation is locked to prevent changes.  Are you sure you want to unlock this evaluation for editing?";
      }
    }
    protected override string UnlockConfirmationTitle {
      get {
        return "Unlock Evaluation";
      }
    }

    /// <summary>
    /// Enables the list control only when the form state is consistent, and sets its error text to
    /// the reason, which is empty when consistent and so clears the indicator. After the base
    /// check, delete is enabled only when the list holds more than one item, so the last item
    /// cannot be deleted here.
    /// </summary>
    protected override void OnEnableAndVisibleCheck() {
      var currentState = controller.CurrentFormState();

      ctl.Enabled = currentState.IsConsistent;
      _errorProvider.SetError(ctl, currentState.ReasonForInconsistency);

      base.OnEnableAndVisibleCheck();
      _evaluationUI.EvaluationMain.EvalationDeleteCommand.Enabled = ctl.Items.Count > 1;
    }

    /// <summary>
    /// Shows the dialog in evaluation mode. OK with a non-empty name creates a base evaluation,
    /// then adds sections: through the query tool if that option is checked, and all sections if
    /// that one is. The two options are tested separately, so if both were checked, both would run
    /// in that order before the new evaluation is started.
    /// </summary>
    protected override async Task OnCreateClickAsync() {
      await Task.CompletedTask;
      Evaluation_Projects_New evalProjectsNew = new Evaluation_Projects_New(true );

      evalProjectsNew.ShowDialog();

      if (evalProjectsNew.DialogResult == DialogResult.OK) {
        if (evalProjectsNew.txtProjName.Text != "") {
          bool existingSections = evalProjectsNew.optUseQueryTool.Checked;
          bool includeAllSections = evalProjectsNew.optIncludeAllSections.Checked;

          var newProject = controller.DataContext.Projects.CreateNewBaseEvaluation(
                evalProjectsNew.txtProjName.Text, evalProjectsNew.dtpDefaultDate.Value, ErrorLoggingKey
          );

          if (existingSections) {
            controller.AddSectionsUsingQueryTool(newProject, Form);
          }

          if (includeAllSections) {
            controller.AddAllSections(newProject, Form);
          }

          start(newProject.UniqueID);
          controller.ProjectListChanged = true;
        }
      } else if (evalProjectsNew.DialogResult == DialogResult.Yes) {
        // Run 20x9 conversion wizard.
        Import209Data convertDataFrom209 = new Import209Data();
        convertDataFrom209.ShowDialog();
        // The list is flagged as changed whatever the wizard did, so ProjectsModified on the
        // controller reports true from now on.
        controller.ProjectListChanged = true;
      }
    }

    /// <summary>
    /// The copy dialog receives the current project's locked flag. On OK, CopyBaseEvaluation copies
    /// the chosen parts (climate, traffic, sections, APE, DCP, LEEP, and whether to update
    /// evaluation settings). It reports to a progress window, which is disposed once the copy has
    /// been started.
    /// </summary>
    protected override void OnCopyClick() {
      ProjectsCopy projectsCopy = new ProjectsCopy(true, controller.Project.PreventChanges);

      projectsCopy.ShowDialog();
      if (projectsCopy.OkSelected) {
        using (var progressForAsync = new ProgressForAsync(Form, false)) {
          var project = controller.Project.CopyBaseEvaluation(
               projectsCopy.NewName, projectsCopy.NewDate,
               projectsCopy.copyClimate, projectsCopy.CopyTraffic, projectsCopy.CopySections,
               projectsCopy.copyAPE, projectsCopy.copyDCP, projectsCopy.copyLEEP, projectsCopy.UpdateEvaluationSettings,
               progressForAsync, ErrorLoggingKey
               );
          start(project.UniqueID);
          controller.ProjectListChanged = true;
        }
        // Sub-controls and the rename command are re-enabled after the copy has been started.
        setEnableOfSubControls(true);
        _evaluationUI.EvaluationMain.EvalationRenameCommand.Enabled = true;
      }
    }
  }
}
