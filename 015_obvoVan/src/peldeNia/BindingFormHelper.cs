/*
 * Binds evaluation forms to a controller and keeps a project combo box in step with the
 * controller's current project. The form helper first picks desktop or internal selection mode
 * from the controller's preference. It then builds an optional project-list helper through a
 * factory hook and registers it with the controller. Desktop focus changes are passed on only in
 * desktop mode. ProjectListBase fills its combo from the subclass's MyProjects and copies the
 * chosen project into controller.Project. It shows or hides dependent controls by whether anything
 * is selected, and routes focus changes that are not about projects to an optional layersets
 * helper.
 */
using System.Windows.Forms;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using System.Collections.Generic;
using System.Linq;
using pc07;
using pc07.UI.Common;

namespace peldeNia {
    /// <summary>
    /// Form-level helper for an evaluation controller; the constructor sets
    /// controller.SelectionMode before anything else, so helpers created afterwards see the final
    /// mode.
    /// </summary>
    public abstract class BindingFormHelperEvaluationBase<ControllerType, Formtype> : BindingHelperForm<ControllerType, Formtype> 
        where ControllerType : Evaluation_ControllerBase
        where Formtype : Form
    {
        /// <summary>
        /// Holds whatever CreateProjectEvaluationDates returns, which is null unless a subclass
        /// overrides that factory.
        /// </summary>
        readonly ProjectListBase<ControllerType, Formtype> _evaluationDatesHelper;
        private Evaluation_ControllerBase ControllerBase;
        public  BindingFormHelperEvaluationBase(ControllerType controller, Formtype Form, string TooltipText, string UserVisibleErrorString, bool DefaultIsDesktopSelection = true)
            : base(controller, Form, TooltipText, UserVisibleErrorString, (Button)null)
        {
			// Checked maps to desktop selection and Unchecked to internal selection; any other
			// preference value falls through to the constructor's DefaultIsDesktopSelection flag.
			if (controller.RespondToDesktopSelectionsPreferenceForForm == RespondToSelectionsPreferenceTypes.Checked)
				controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.DesktopSelection;
			else if (controller.RespondToDesktopSelectionsPreferenceForForm == RespondToSelectionsPreferenceTypes.Unchecked)
				controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.InternalSelection;
			else {
				if (DefaultIsDesktopSelection)
					controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.DesktopSelection;
				else
					controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.InternalSelection;
			}

			// The factory is called from this base constructor, so an override runs before the
			// derived class's own constructor body and must not depend on fields that body sets.
			_evaluationDatesHelper = CreateProjectEvaluationDates();
            controller.AddBinding(_evaluationDatesHelper);
            ControllerBase = controller;
        }

        /// <summary>
        /// Hook for subclasses that want a project list on the form; returning null means the form
        /// has none.
        /// </summary>
        protected virtual ProjectListBase<ControllerType, Formtype> CreateProjectEvaluationDates()
        {
            return null;
        }

        public override void OnUserFocusChanged(string classUniqueID, string itemUniqueID, string itemName)
        {

            // In internal selection mode desktop focus changes are dropped entirely, including the
            // base handling, so only the form's own controls drive the selection.
            if (controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection)
            {
                base.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);
                // The null check covers forms whose factory returned no project-list helper.
                _evaluationDatesHelper?.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);
            }

        }

    }


    /// <summary>
    /// Convenience base that does not pass the flag, so its forms default to desktop selection when
    /// the stored preference is neither checked nor unchecked.
    /// </summary>
    public abstract class BindingFormEvaluation<ControllerType, Formtype> : BindingFormHelperEvaluationBase<ControllerType, Formtype>
        where ControllerType : Evaluation_ControllerBase
        where Formtype : Form
    {

        public BindingFormEvaluation(ControllerType controller, Formtype Form, string TooltipText, string UserVisibleErrorString)
            : base(controller, Form,   TooltipText, UserVisibleErrorString)
        {
        }

    }

    /// <summary>
    /// Combo-box binding that lists a subclass's projects and mirrors the selected one into
    /// controller.Project; create, delete and aux commands are switched off, and editing goes
    /// through a separate helper.
    /// </summary>
    public abstract class ProjectListBase<controllerType, formType> : ComboBox<controllerType, formType>
        where controllerType : Evaluation_ControllerBase
        where formType : Form
    {
        /// <summary>
        /// Controls made visible when a project is selected and hidden when none is; may be null,
        /// in which case ShowOrHideData does nothing.
        /// </summary>
        List<Control> _VisibleControls;
        /// <summary>
        /// Optional helper created by the subclass; it receives every focus change whose class is
        /// not "EvaluationProject".
        /// </summary>
        BindingBase _layersetsHelper;

        protected abstract BindingHelperBase<controllerType, Button, formType> CreateEditProjectsHelper(controllerType controller, Button editProjectsButton, string editButtonToolTipText);
        protected abstract IEnumerable<IAmDaldaraProject> MyProjects { get; }
        protected abstract BindingBase CreateLayersetsHelper();

        /// <summary>
        /// Order matters: the visible-controls list is stored, then the layersets and edit-projects
        /// helpers are created and registered (null ones are skipped), and only then is the list
        /// loaded. All of these hooks, including MyProjects, run before the derived constructor
        /// body.
        /// </summary>
        public ProjectListBase
            (
            controllerType controller,
            ComboBox ctl,
            Button cmdEditProjects,
            string comboBoxToolTipText,
            string editButtonToolTipText,
            List<Control> controlsToShowOrHide,
            string formNameForErrorMessages
            )
            : base(controller, ctl, comboBoxToolTipText, formNameForErrorMessages, (BindingBase)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null)
        {
            _VisibleControls = controlsToShowOrHide;

            _layersetsHelper = CreateLayersetsHelper();
            if (_layersetsHelper != null)
                controller.AddBinding(_layersetsHelper);

            var h = CreateEditProjectsHelper(controller, cmdEditProjects, editButtonToolTipText);
            if (h != null)
                controller.AddBinding(h);

            LoadComboBoxProjectDates();

        }


        #region Implementation of IBindingHelper

        public override void OnUserFocusChanged(string classUniqueID, string itemUniqueID, string itemName)
        {
            // A focus change on the project class selects that project by ID through
            // SelectedListItemUniqueID; any other class is handed to the layersets helper if there
            // is one.
            if (classUniqueID == "EvaluationProject")
                SelectedListItemUniqueID = itemUniqueID;
            else _layersetsHelper?.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);

        }
        #endregion

        /// <summary>
        /// The bound object is whatever project the controller currently holds, not the combo's
        /// item.
        /// </summary>
        public override object ObjectBeingBound => controller.Project;

        /// <summary>
        /// By default the items are rebuilt and the projects are treated as modified; passing
        /// reloadList false only re-syncs the selection with the existing items.
        /// </summary>
        public virtual void LoadComboBoxProjectDates(bool  reloadList = true, bool projectsModified = true)
        {
            // The busy-cursor scope from controller.BusyMouse is disposed when the block ends,
            // even if loading throws.
            using (controller.BusyMouse((Form)Form, false)){
                if (reloadList)
                {
                    ctl.Items.Clear();
                    // The combo holds the project objects themselves, and the
                    // SelectedListItemUniqueID setter compares against them by reference.
                    ctl.Items.AddRange(MyProjects.ToArray());
                }

                OnAfterProjectListReloaded(projectsModified);
            }
        }

        protected virtual void OnAfterProjectListReloaded(bool projectsWereModified)
        {
            if (projectsWereModified)
            {
                // Takes the combo's current selection as the controller's project; after a reload
                // cleared it, the controller's project as the new list holds it, or null if gone.
                controller.Project = (ctl.SelectedItem ?? ctl.Items.OfType<IAmDaldaraProject>().FirstOrDefault(p => p.UniqueID == controller.ProjectUID)) as IAmDaldaraProject; //this just loads whatever item is chosen: it doesn't modify the list of items.
            }

            // Three cases: a current project is reselected; with no project but some items,
            // OnInitialItemToSelect chooses the index (0 by default); with an empty list the
            // selection is cleared to -1.
            if (controller.Project != null)
            {
                // The selected item of items in the list (which may have just been modified.)
                SetSelectedItem(controller.Project, projectsWereModified);
            }
            else if (ctl.Items.Count > 0)
            {
                ctl.SelectedIndex = OnInitialItemToSelect();
            }
            else
                ctl.SelectedIndex = -1;
        }

        /// <summary>
        /// Selects the given project in the combo; listeners are notified only when the project
        /// list was modified.
        /// </summary>
        protected void SetSelectedItem(IAmDaldaraProject project, bool projectsWereModified)
        {

            ctl.SelectedItem = project;
            if (projectsWereModified)
                NotifyInterestedParties();
        }

        /// <summary>
        /// Only reached from OnAfterProjectListReloaded when the list is non-empty, so the default
        /// effectively always returns 0.
        /// </summary>
        protected virtual int OnInitialItemToSelect()
        {
            return ctl.Items.Count > 0 ? 0 : -1;
        }

        /// <summary>
        /// Reads the selected ID from the controller rather than the combo; the setter does nothing
        /// if the ID is already current.
        /// </summary>
        protected override string SelectedListItemUniqueID
        {
            get
            {
                return controller.ProjectUID;
            }
            set
            {
                if (controller.ProjectUID == value)
                    return;

                // i is the project's position in MyProjects and is used as the combo index. For
                // example, with MyProjects [A, B, C] and value B's ID, i is 1 and the combo
                // selects index 1 only if Items[1] is the same B object.
                int i = 0;
                foreach (var item in MyProjects)
                {
                    if (item.UniqueID == value)
                    {
                        controller.Project = item;
                        OnAfterControllerProjectSet();
                        // If the combo's item at that position is a different object,
                        // controller.Project has already changed but the combo selection is left
                        // as it was.
                        if (ctl.Items[i] != item)
                            return;
                        ctl.SelectedIndex = i;
                        break;
                    }
                    ++i;
                }
            }
        }

        protected virtual void OnAfterControllerProjectSet()
        {

        }

        /// <summary>
        /// Create, Aux1 and Delete all return false, so those commands stay off for the project
        /// list.
        /// </summary>
        protected override bool AllowCreate()
        {
            return false;
        }

        /// <summary>
        /// Clearing the selection clears controller.Project without calling
        /// OnAfterControllerProjectSet; a real selection sets the project and then calls the hook.
        /// </summary>
        protected override void OnSelectedIndexChanged()
        {
            if (ctl.SelectedItem == null)
                controller.Project = null;
            else
            {
                controller.Project = ctl.SelectedItem as IAmDaldaraProject;
                OnAfterControllerProjectSet();
            }

            ShowOrHideData(ctl.SelectedItem != null);
        }

        /// <summary>
        /// Can be used in specific evaluation classes
        /// </summary>
        protected virtual void ShowOrHideData(bool Visible)
        {
            //Can be used in the specific evaluation classes
            if (_VisibleControls != null)
                foreach (Control c in _VisibleControls) c.Visible = Visible;
        }
        protected override bool AllowAux1()
        {
            return false;
        }

        protected override bool AllowDelete()
        {
            return false;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Runs after the base check, so it replaces whatever enabled state the base gave the
            // combo: it is enabled only when ItemsExist is true.
            ctl.Enabled = ItemsExist();
        }
        /// <summary>
        /// Default message for an empty project list; subclasses may override it.
        /// </summary>
        protected virtual string NoProjectsErrorMessage()
        {
            return "Create your first item.";
        }
    }
}
