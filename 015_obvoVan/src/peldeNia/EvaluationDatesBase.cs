/*
 * Keeps an evaluation form's project combo box in step with a shared evaluation project, and how
 * it does so depends on the controller's selection mode. In desktop-selection mode, a
 * SharedEvaluationProjectChanged event from the data context sets the controller's project.
 * Setting the controller's project in that mode also writes it back to SharedProject, and a reload
 * reselects the shared project. In other modes the base list behaviour applies. The nested edit
 * button opens a ProjectValuesForEvaluation dialog and reports the result through the controller.
 * A derived class reselects the internally chosen project after a reload, and a checkbox binding
 * switches modes and saves the choice as a per-form preference.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using pc07.UI.Common;
using obvoVan;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using UIcommon = pc07.UI.Common;

namespace peldeNia
{
	public abstract class EvaluationDatesBase<controllerType, formType> : ProjectListBase<controllerType, formType>
	where controllerType : Evaluation_ControllerBase
	where formType : Form, IHaveEvaluationSelectionUI
	{
		/// <summary>
		/// Passed to the ProjectValuesForEvaluation dialog that the edit button opens.
		/// </summary>
		protected readonly pc07.Evaluation_Test_Types EvaluationTestType;

		public EvaluationDatesBase(controllerType controller, IHaveEvaluationSelectionUI form, List<Control> controlsToShowOrHide, string formNameForErrorMessages, pc07.Evaluation_Test_Types testType)
			:
			base(controller, form.EvaluationSelectionUI.ProjectComboBox, form.EvaluationSelectionUI.ProjectEditCommand, "Select Latest or Historical Date for Evaluations", "Create, Edit, or Delete Evaluations", controlsToShowOrHide, formNameForErrorMessages)
		{
			// Lets desktop-mode forms follow project changes made outside this form.
			controller.DataContext.Projects.SharedEvaluationProjectChanged +=
				Projects_SharedEvaluationProjectChanged;

			this.EvaluationTestType = testType;
		}
		
		private void Projects_SharedEvaluationProjectChanged(pc07.IAmDaldaraProject Project, object Changer)
		{
			// In any other mode the event is ignored, so the form keeps its own selection.
			if (this.controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection)
			{
				controller.Project = Project;
				// Runs the same post-set steps as a user selection; the override below writes back
				// to SharedProject only when the two differ.
				OnAfterControllerProjectSet();
			}
		}

		protected override BindingHelperBase<controllerType, Button, formType> CreateEditProjectsHelper(controllerType controller, Button editProjectsButton, string editButtonToolTipText)
		{
			return new EditProjectsButton(controller, editProjectsButton, this, editButtonToolTipText);
		}

		protected override IEnumerable<pc07.IAmDaldaraProject> MyProjects => this.controller.DataContext.Projects.ProjectsForEvaluation;

		/// <summary>
		/// Reads return null and writes are dropped while there is no controller.
		/// </summary>
		protected internal pc07.IAmDaldaraProject SharedProject
		{
			get
			{
				return
					(controller == null)
					? null
					: controller.SharedProject;
			}
			set
			{
				if (controller != null)
					controller.SharedProject = value;
			}
		}

		protected override void OnAfterProjectListReloaded(bool projectsWereModified)
		{
			switch (this.controller.SelectionMode)
			{
				case Evaluation_ControllerBase.SelectionModes.DesktopSelection:
					// With no shared project yet, it tries to recover one from the selector UID; a
					// null or empty UID leaves SharedProject null, so the base reload runs.
					if (this.SharedProject == null)
					{
						var projectUID = controller.SelectorModeSelectedProjectAndSection?.SelectedProjectUID;
						if (!string.IsNullOrEmpty(projectUID))
						{
							if (controller.DataContext.Projects != null)
							{
								// FirstOrDefault yields null for an unknown UID, which also ends
								// in the base reload.
								this.SharedProject = controller.DataContext.Projects.Where(p => p.UniqueID == projectUID).FirstOrDefault();
							}
						}
					}
					if (this.SharedProject != null)
						SetSelectedItem(this.SharedProject, projectsWereModified);
					else
						base.OnAfterProjectListReloaded(projectsWereModified);
					break;
				default:
					base.OnAfterProjectListReloaded(projectsWereModified);
					break;
			}

			// Runs in every mode, so the button's validation reflects the reloaded list, for
			// example an empty one.
			ValidateEditProjectsButton();
		}

		protected void ValidateEditProjectsButton()
		{
			// Looks up the nested EditProjectsButton binding through the controller and rechecks
			// it.
			this.controller.GetBinding<EditProjectsButton>().ValidateItem();
		}

		protected override void OnAfterControllerProjectSet()
		{
			base.OnAfterControllerProjectSet();
			// The shared project is updated only in desktop mode, and only when it actually
			// differs from the controller's project.
			if (this.controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection && controller.Project != this.SharedProject)
			{
				this.SharedProject = controller.Project;
			}
		}

		internal void SyncToSharedProject()
		{
			// Pushes the shared project into the combo box; a null shared project clears the
			// selection.
			this.ctl.SelectedItem = this.SharedProject;
		}

		private class EditProjectsButton : Button<controllerType, formType>
		{
			private EvaluationDatesBase<controllerType, formType> _parent;
			public EditProjectsButton(controllerType Controller, Button cmdEditProjects, EvaluationDatesBase<controllerType, formType> Parent, string toolTipText)
			:
			base(Controller, cmdEditProjects, toolTipText, Parent)
			{
				_parent = Parent;
			}
			protected override bool AlwaysAllowChanges { get { return true; } }

			protected override async Task OnClickAsync(object sender, EventArgs e)
			{
				// The awaited completed task only makes the method async; the modal dialog runs
				// synchronously.
				await Task.CompletedTask;
				var evalDatesForm = new ProjectValuesForEvaluation(this.controller.ProjectUID, _parent.EvaluationTestType);
				var result = evalDatesForm.ShowDialog();
				// Yes sets both flags, OK sets only the selection flag, and any other result, such
				// as Cancel, sets neither.
				var postProjectsWereModified = result == DialogResult.Yes;
				var postFormSelectionWasChanged = (result == DialogResult.Yes || result == DialogResult.OK);

				this.controller.RaiseEventProjectsListChanged(postProjectsWereModified, postFormSelectionWasChanged);
				// After the change event, the list moves to the project last chosen in the dialog.
				_parent.SelectedListItemUniqueID = evalDatesForm.LastSelectedProjectUID;

				_parent.NotifyInterestedParties();
			}
			protected override string OnValidating(object sender, System.ComponentModel.CancelEventArgs e)
			{
				// Count() enumerates ProjectsForEvaluation; with zero projects, the no-projects
				// message replaces base validation.
				if (_parent.MyProjects.Count() == 0)
					return _parent.NoProjectsErrorMessage();
				else return base.OnValidating(sender, e);
			}
		}
	}

	/// <summary>
	/// In internal-selection mode, reselects the controller's chosen project after a reload.
	/// </summary>
	public abstract class EvaluationDatesBaseAPELEEPDCPFWD<controllerType, formType> : EvaluationDatesBase<controllerType, formType>
		where controllerType : Evaluation_ControllerBase
		where formType : Form, IHaveEvaluationSelectionUI
	{
		public EvaluationDatesBaseAPELEEPDCPFWD(controllerType controller, IHaveEvaluationSelectionUI form, List<Control> controlsToShowOrHide, string formNameForErrorMessages, pc07.Evaluation_Test_Types testType)
			:
			base(controller, form, controlsToShowOrHide, formNameForErrorMessages, testType)
		{
		}

		protected override void OnAfterProjectListReloaded(bool projectsWereModified)
		{
			if (this.controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.InternalSelection)
			{
				var projectUID = this.controller.SelectedProjectAndSection?.SelectedProjectUID;

				if (!string.IsNullOrEmpty(projectUID))
				{
					// Scans the combo items, skips any that are not projects and matches by
					// UniqueID.
					for (int index = 0; index < this.ctl.Items.Count; index++)
					{
						var project = this.ctl.Items[index] as pc07.IAmDaldaraProject;
						if (project != null)
						{
							if (project.UniqueID == projectUID)
							{
								this.SetSelectedItem(project, projectsWereModified);
								ValidateEditProjectsButton();
								// Returning skips the parent override, so the edit button is
								// validated explicitly just above.
								return;
							}
						}
					}
				}
			}
			// Reached in desktop mode, with no UID, or when no item matches.
			base.OnAfterProjectListReloaded(projectsWereModified);
		}
	}

	public class ChkSelectionModeTrackSelections<ControllerType, FormType> : CheckBox<ControllerType, FormType>
		where ControllerType : Evaluation_ControllerBase
		where FormType : Form, IHaveEvaluationSelectionUI
	{
		private readonly EvaluationDatesBase<ControllerType, FormType> _parent;
		/// <summary>
		/// True only while the constructor sets ctl.Checked, so the BooleanValue setter skips
		/// saving and mode changes during setup.
		/// </summary>
		private bool _Loading = false;

		public ChkSelectionModeTrackSelections(ControllerType Controller, FormType form, CheckBox ctl, EvaluationDatesBase<ControllerType, FormType> parent, bool DefaultState)
			: base(Controller, ctl, "", "", true, parent)
		{
			_Loading = true;

			// Checked and Unchecked force the mode; None applies DefaultState without writing any
			// preference back.
			switch (controller.RespondToDesktopSelectionsPreferenceForForm)
			{
				case UIcommon.RespondToSelectionsPreferenceTypes.Checked:
					ctl.Checked = true;
					controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.DesktopSelection;
					break;
				case UIcommon.RespondToSelectionsPreferenceTypes.Unchecked:
					ctl.Checked = false;
					controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.InternalSelection;
					break;
				case UIcommon.RespondToSelectionsPreferenceTypes.None:
					ctl.Checked = DefaultState;
					if (DefaultState) controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.DesktopSelection;
					else controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.InternalSelection;
					break;
			}

			// OnCheckedChange reads _parent; it cannot run before this because _Loading is still
			// true.
			_parent = parent;

			_Loading = false;
		}

		protected sealed override bool BooleanValue
		{
			get { return this.ctl.Checked; }
			// The incoming value is ignored; the setter reads ctl.Checked directly.
			set
			{
				// Any user toggle stores an explicit Checked or Unchecked preference, so None no longer
				// applies to this form afterwards.
				if (!_Loading)
				{
					if (this.ctl.Checked)
					{
						controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.DesktopSelection;
						controller.RespondToDesktopSelectionsPreferenceForForm = UIcommon.RespondToSelectionsPreferenceTypes.Checked;
					}
					else
					{
						controller.SelectionMode = Evaluation_ControllerBase.SelectionModes.InternalSelection;
						controller.RespondToDesktopSelectionsPreferenceForForm = UIcommon.RespondToSelectionsPreferenceTypes.Unchecked;
					}
					// Saving and syncing happen only for a change made after construction.
					this.OnCheckedChange();
				}
			}
		}

		protected virtual void OnCheckedChange()
		{
			// Persists the preference written just before this call.
			this.controller.Save();
			// Switching to desktop mode adopts the shared project, if there is one; switching to
			// internal mode leaves the current project as it is.
			if (this.controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection && _parent.SharedProject != null)
			{
				this.controller.Project = _parent.SharedProject;
				_parent.SyncToSharedProject();
			}
		}
	}
}
