/*
 * Drives the design project list on the project values screen. It gives the shared Projects
 * behaviour the design project set, its delete and unlock prompts, and its create and copy
 * dialogs. The constructor registers the designer, frost and drainage helper bindings on the
 * controller, and asks to be notified when frost or drainage choices change. Create and copy both
 * finish by starting the new project and flagging the controller's project list as changed. The
 * enable check disables the sub-controls while the controller reports an inconsistent state, or
 * while drainage is accounted for without a drainage state and station.
 */
using pc07;
using pc07.UI.Common;
using obvoVan;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Threading.Tasks;
using System.Windows.Forms;
using SMS04.DW.User;

namespace obvoVan {
  internal class DesignProjects : Projects {
    internal DesignProjects(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
      : base(controller, UI, parent) {

      controller.AddBinding(new Designer_Name(controller, UI, this ));
      // The frost-use binding is kept because the next line makes it the parent of the frost
      // workflow binding, in place of this list.
      var createStations = controller.AddBinding(new UseFrostHelper(controller, UI, this));
      controller.AddBinding(new FrostWorkflow(controller, UI, createStations));
      controller.AddBinding(new FrostStationMapHelper(controller, UI, this));
      controller.AddBinding(new UseDrainageHelper(controller, UI, this));
      controller.AddBinding(new DrainageStationMapHelper(controller, UI, this));
      controller.AddBinding(new CloseButtonHelper(controller, UI, "", this, true, true, false));

      //need to be able to react to changes from frost station combo box.
      controller.RequestNotificationOnChangeWithPending<UseFrostHelper>(this);
      // The drainage helper and the drainage state and station values are registered too, because
      // the enable check below reads the drainage state and station UIDs.
      controller.RequestNotificationOnChangeWithPending<UseDrainageHelper>(this);
      controller.RequestNotificationOnChangeWithPending<FrostStateProjectValues>(this);
      controller.RequestNotificationOnChangeWithPending<DrainageStateProjectValues>(this);
      controller.RequestNotificationOnChangeWithPending<DrainageStationProjectValues>(this);
      controller.RequestNotificationOnChangeWithPending<FrostStationProjectValues>(this);
    }

    protected override System.Collections.Generic.IEnumerable<IAmDaldaraProject> MyProjects {
      get {
        return controller.DataContext.Projects.ProjectsForDesign;
      }
    }
    protected override string DeleteMessage {
      get {
        return "Are you sure you want to delete this project and all its associated data? You will not be able to undo this operation";
      }
    }
    protected override string UnlockConfirmationMessage {
      get {
        return "This design project is locked to prevent changes.  Are you sure you want to unlock this design project for editing?";
      }
    }
    protected override string UnlockConfirmationTitle {
      get {
        return "Unlock Design Project";
      }
    }

    /// <summary>
    /// Shows the new-project dialog modally; awaiting the completed task only lets this method fill
    /// the async override. An OK result with a blank name creates nothing. Otherwise a design
    /// project is created with the entered name and default date, then started so the list selects
    /// it.
    /// </summary>
    protected override async Task OnCreateClickAsync() {
      await Task.CompletedTask;
      Evaluation_Projects_New evalProjectsNew = new Evaluation_Projects_New(false);
      evalProjectsNew.ShowDialog();
      if (evalProjectsNew.DialogResult == DialogResult.OK) {
        if (evalProjectsNew.txtProjName.Text != "") {
          var newProject = controller.DataContext.Projects.CreateNewDesignProject(
                evalProjectsNew.txtProjName.Text, evalProjectsNew.dtpDefaultDate.Value, ErrorLoggingKey
          );
          start(newProject.UniqueID);
          controller.ProjectListChanged = true;
        }
      }
    }

    /// <summary>
    /// Copies the current project through the data context, then renames it, sets its date and
    /// saves it before starting it. The cast expects the current project to implement IHaveDesigns.
    /// A cancelled dialog or an empty new name leaves everything unchanged.
    /// </summary>
    protected override void OnCopyClick() {
      ProjectsCopy projectsCopy = new ProjectsCopy(false, false);
      projectsCopy.ShowDialog();
      if (projectsCopy.OkSelected) {
        var newName = projectsCopy.NewName;
        var newDate = projectsCopy.NewDate;
        if (newName != "") {
          var newProject = controller.DataContext.CopyProject((IHaveDesigns)controller.Project);
          newProject.ProjectName = newName;
          newProject.DefaultDate = newDate;
          newProject.SaveChanges();
          start(newProject.UniqueID);
          controller.ProjectListChanged = true;
        }
      }
    }

    /// <summary>
    /// Sub-controls are first re-enabled whenever the control exists, so each check starts from
    /// enabled and only the cases below turn them off. With AccountForDrainage true and either
    /// drainage UID empty, the controls stay disabled and the base check is skipped.
    /// </summary>
    protected override void OnEnableAndVisibleCheck() {
      if (ctl != null) {
        setEnableOfSubControls(true);
      }

      var currentState = controller.CurrentFormState();

      if (!currentState.IsConsistent) {
        setEnableOfSubControls(currentState.IsConsistent);
        return;
      }

      // A null project counts as not accounting for drainage, so it falls through to the base
      // check.
      if (controller.Project?.AccountForDrainage ?? false) {
        if (controller.Project.UID_AnalysisDrainageStateCountryUniqueID == "" || controller.Project.UID_AnalysisDrainageStationUniqueID == "") {
          setEnableOfSubControls(false);
          return;
        }
      }
      base.OnEnableAndVisibleCheck();
    }
  }
}
