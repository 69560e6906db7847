
/*
 * Holds the shared state of the project values screen: the test type, a consistency check for
 * frost data, tracking of whether projects were modified, and per-project records of frost
 * station, thaw month and frost inclusion changes. The UI constructor attaches the design form
 * helper, which builds the site and project list bindings. Changes are detected when the selected
 * project changes, on save, and when ProjectsModified is read, by asking the previously selected
 * project whether it or its descendants changed. The recorded UIDs become events only when
 * OnDialogComplete runs.
 */
using peldeNia;


using SpreadsheetLight;

using System.Collections.Generic;

using System.Windows.Forms;

namespace obvoVan {
  public class ProjectValuesController : Evaluation_Checklist_ControllerBase {
    /// <summary>
    /// Result of CurrentFormState. It is consistent exactly when no reason text has been set, so
    /// any non-empty reason makes the form inconsistent.
    /// </summary>
    public class State {
      public bool IsConsistent {
        get { return ReasonForInconsistency == string.Empty; }
      }
      public string ReasonForInconsistency { get; set; } = string.Empty;
    }
    public ProjectValuesController(pc07.Evaluation_Test_Types testType) {
      _testType = testType;
      _projectUIDsWithChangedFrostStation = new HashSet<string>();
      _projectUIDsWithChangedThawMonths = new HashSet<string>();
      _projectUIDsWithChangedFrostState = new HashSet<string>();
    }
    /// <summary>
    /// Controller of the design project screen, wired to the screen's controls.
    /// </summary>
    public ProjectValuesController(IEvaluationUI UI) : this(pc07.Evaluation_Test_Types.Design) {
      AddBinding(new ProjectValuesForDesignFormHelper(this, (Form)UI, UI, UI.InitialProjectUID ?? ""));
    }
    /// <summary>
    /// Gives a reason only for an unlocked project with EvidenceOfFrost whose frost city/county UID
    /// or frost station UID is empty. For example, frost evidence with a station but no city/county
    /// returns the frost message, while the same project with PreventChanges set stays consistent.
    /// A null project, or checkForFrost false, is always consistent.
    /// </summary>
    public State CurrentFormState(bool checkForFrost = true) {
      State returnVal = new State();

      if (checkForFrost) {
        if (Project?.EvidenceOfFrost ?? false) {
          if (Project.UID_AnalysisFrostCityCountyUniqueID == "" || Project.UID_AnalysisFrostStationUniqueID == "") {
            if (!Project.PreventChanges) {
              returnVal.ReasonForInconsistency = "Please specify a frost state and station.";

              return returnVal;
            }
          }
        }
      }

      return returnVal;
    }
    /// <summary>
    /// Change detection runs first, before anything is saved; then the base save runs, then the
    /// current project's own save when a project is selected.
    /// </summary>
    public override void SavePendingChanges() {
      CheckForChangesToProject();
      base.SavePendingChanges();
      if (Project != null) {
        Project.SaveChanges();
      }
    }

    protected override bool AllowEmptySectionSelection { get { return true; } }

    public string getDrainageRateUnit() {
      string returnVal;

      if (DataContext.EnglishUnitsSelected) {
        returnVal = "(in/h)";
      } else {
        returnVal = "(mm/h)";
      }

      return returnVal;
    }

    /// <summary>
    /// The getter always reports InternalSelection; values given to the setter reach the base but
    /// do not change what this property returns.
    /// </summary>
    public override SelectionModes SelectionMode {
      get => SelectionModes.InternalSelection;
      set => base.SelectionMode = value;
    }

    private pc07.Evaluation_Test_Types _testType;

    /// <summary>
    /// Each set holds each project UID at most once; the Selected methods below add entries and
    /// OnDialogComplete reads them.
    /// </summary>
    private readonly HashSet<string> _projectUIDsWithChangedFrostStation;
    private readonly HashSet<string> _projectUIDsWithChangedThawMonths;
    private readonly HashSet<string> _projectUIDsWithChangedFrostState;
    /// <summary>
    /// Once set to true, this is never reset in this class, so ProjectsModified stays true for the
    /// controller's lifetime.
    /// </summary>
    private bool projectsModified;
    private pc07.IAmDaldaraProject previousProject;

    public bool ProjectListChanged { get; set; }
    public bool ProjectsModified {
      get {
        CheckForChangesToProject();

        return projectsModified || ProjectListChanged;
      }
    }

    /// <summary>
    /// Checks the project selected last time, not the current one, then records the current
    /// project. For example, switching from A to B checks A for changes and remembers B; B is
    /// checked on the next switch, save or ProjectsModified read.
    /// </summary>
    private void CheckForChangesToProject() {
      if (!projectsModified && previousProject != null) {
        //In order to work with LEEP & APE data which is accessed like
        //an array and doesn't notify we have to check to see if there are changes below
        //the project level
        if (previousProject.ProjectOrDescendentsHaveChanges) {
          projectsModified = true;
        }
      }

      previousProject = Project;
    }

    protected override void OnProjectChanged() {
      base.OnProjectChanged();

      CheckForChangesToProject();
    }


    protected override pc07.Evaluation_Test_Types testType { get { return _testType; } }

    internal bool IsDesign { get { return testType == pc07.Evaluation_Test_Types.Design; } }

    /// <summary>
    /// Records the selected project's UID so OnDialogComplete can announce its frost station change
    /// later; with no project selected nothing is recorded. The two methods below follow the same
    /// pattern for thaw months and frost inclusion.
    /// </summary>
    internal void SelectedProjectFrostStationChanged() {
      if (Project == null)
        return;
      if (!_projectUIDsWithChangedFrostStation.Contains(Project.UniqueID))
        _projectUIDsWithChangedFrostStation.Add(Project.UniqueID);
    }
    internal void SelectedProjectThawMonthsChanged() {
      if (Project == null)
        return;
      if (!_projectUIDsWithChangedThawMonths.Contains(Project.UniqueID))
        _projectUIDsWithChangedThawMonths.Add(Project.UniqueID);
    }
    internal void SelectedProjectIncludeFrostChanged() {
      if (Project == null)
        return;
      if (!_projectUIDsWithChangedFrostState.Contains(Project.UniqueID))
        _projectUIDsWithChangedFrostState.Add(Project.UniqueID);
    }

    /// <summary>
    /// Raises all frost station events first, then thaw month events, then frost inclusion events,
    /// one for each recorded UID.
    /// </summary>
    internal void OnDialogComplete() {
      foreach (string uniqueID in _projectUIDsWithChangedFrostStation) {
        RaiseEventProjectFrostStationChanged(uniqueID);
      }
      foreach (string uniqueID in _projectUIDsWithChangedThawMonths) {
        RaiseEventProjectThawMonthsChanged(uniqueID);
      }
      foreach (string uniqueID in _projectUIDsWithChangedFrostState) {
        RaiseEventProjectIncludeFrostChanged(uniqueID);
      }
    }
  }
}
