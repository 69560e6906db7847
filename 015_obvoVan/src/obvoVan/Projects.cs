/*
 * Drives the evaluation selector combobox: the list is filled from the subclass's MyProjects, and
 * each selection becomes controller.Project. The constructor registers the date, service, location
 * and comments bindings with this object as their parent. Button handlers create, rename, delete
 * and lock or unlock the current project, then save and notify the other bindings. Each selection
 * also starts a background pass over the project's evaluation layer sets and refreshes the lock
 * button and label text.
 */
using pc07;
using pc07.UI.Common;
using peldeNia;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    abstract internal class Projects : ComboboxHelper
    {
        IEvaluationUI _UI;
        Button mLockbtn;
        Label mLockLbl;
        ToolTip _tooltip;
        const string LockedTextTooltip = "This is marked as historical and cannot be edited.";
        const string UnlockedTextTooltip = "This and its associated data are unlocked and editable\r\nClicking 'Mark as Historical' will lock all data editing to 'read only'";

        /// <summary>
        /// The lock command goes into the aux1 slot and the status command into aux2, so
        /// OnAux1_Click and AllowAux2 govern those two buttons.
        /// </summary>
        internal Projects(ProjectValuesController controller, IEvaluationUI UI, BindingBase site)
            : base(controller, UI.EvaluationMain.EvaluationCombobox, "select the base evaluation to review / revise", site, UI.EvaluationMain.EvalationNewCommand, UI.EvaluationMain.EvalationCopyCommand, UI.EvaluationMain.EvalationDeleteCommand, UI.EvaluationLockCommand, UI.EvaluationStatusCommand , UI.EvaluationMain.EvalationRenameCommand)
        {
            _UI = UI;
            // The status and reports commands are hidden, and the null checks let UIs that lack
            // them still construct.
            if (UI.EvaluationStatusCommand != null)
            {
                UI.EvaluationStatusCommand.Visible = false;
            }
            
            if (UI.ReportsCommand != null)
            {
                UI.ReportsCommand.Visible = false;
            }

            this.mLockbtn = UI.EvaluationLockCommand;
            mLockLbl = UI.EvaluationLockLabel;
            this._tooltip = UI.Tooltip;

            // The child bindings get this combobox as their parent.
            controller.AddBinding(new DateHelper(controller, UI, this));
            controller.AddBinding(new ProjectService(controller, UI, this));
            controller.AddBinding(new ProjectLocation(controller, UI, this));
            controller.AddBinding(new ProjectComments(controller, UI, this));
        }

        /// <summary>
        /// ComboboxHelper checks ObjectBeingBound against null, so it reads as unbound whenever no
        /// project is selected.
        /// </summary>
        public override object ObjectBeingBound => controller.Project;

        protected override string StringValue
        {
            // The getter returns the selected item's UID. The setter ignores writes.
            get => SelectedListItemUniqueID;
            set { }
        }

        /// <summary>
        /// Method called after data is loaded to the combobox, etc
        /// </summary>
        /// <param name="InitialUID">the UID of the item to select.  If blank, item [0] is selected</param>
        internal void start(string InitialUID)
        {
            // Rebuilds the items from MyProjects on every call, which rename and delete rely on to
            // refresh the list.
            ctl.Items.Clear();
            ctl.Items.AddRange(MyProjects.ToArray());

            // With an empty list and no UID to select, the selection is cleared, creation is
            // offered if allowed, and dependents are notified of the empty state.
            if (InitialUID == "" && ctl.Items.Count == 0)
            {
                ctl.SelectedIndex = -1;
                if (AllowCreate())
                {
                    OnCreateClickAsync();
                }

                NotifyInterestedParties();
                return;
            }

            // Clearing first means the assignment that follows is a real change, so
            // OnSelectedIndexChanged runs.
            ctl.SelectedIndex = -1;

            if (InitialUID == "")
            {
                ctl.SelectedIndex = 0;
                return;
            }

            // If the UID is in the list, it is selected. For example, with items A, B, C and B's
            // UID, the index becomes 1. If the UID is not found, the selection stays -1.
            foreach (var item in ctl.Items)
            {
                if (((IHaveIdentity)item).UniqueID == InitialUID)
                {
                    ctl.SelectedIndex = ctl.Items.IndexOf(item);
                    return;
                }
            }
        }

        /// <summary>
        /// Left empty so that change notifications don't overwrite the selection through
        /// ComboboxHelper's SelectedValue logic.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        { }

        abstract protected IEnumerable<IAmDaldaraProject> MyProjects { get; }

        /// <summary>
        /// Toggles the combobox together with its new and copy buttons.
        /// </summary>
        protected void setEnableOfSubControls(bool enabledState)
        {
            _UI.EvaluationMain.EvaluationCombobox.Enabled = enabledState;
            _UI.EvaluationMain.EvalationNewCommand.Enabled = enabledState;
            _UI.EvaluationMain.EvalationCopyCommand.Enabled = enabledState;
        }
        protected override void OnSelectedIndexChanged()
        {
            // An index of -1 gives a null SelectedItem, which sets the project to null.
            controller.Project = (IAmDaldaraProject)ctl.SelectedItem;
            // Runs on a pool thread. ToList forces each evaluation's layer sets to be enumerated,
            // and the results are discarded.
            Task.Run(() => this.CacheLayerSets());
            // Stores the selected UID on the UI, or blank when there is none.
            _UI.InitialProjectUID = controller.Project?.UniqueID ?? "";
            setLockStateUIElements();
        }

        private async Task CacheLayerSets()
        {
            // Awaiting a completed task only makes the method async. The rest runs synchronously
            // on the pool thread.
            await Task.CompletedTask;
            controller.Project.APE_Leep.APEEvaluations.SelectMany(evaluation => evaluation.Layersets).ToList();
            controller.Project.APE_Leep.LEEPEvaluations.SelectMany(evaluation => evaluation.Layersets).ToList();
        }

        abstract protected string DeleteMessage { get; }
        abstract protected string UnlockConfirmationMessage { get; }
        abstract protected string UnlockConfirmationTitle { get; }

        protected override void OnRenameClick()
        {
            // Collects every project name so the new name can be checked against them. The set
            // folds duplicate names into one entry.
            HashSet<string> Names = new HashSet<string>();
            foreach (IAmDaldaraProject P in controller.DataContext.Projects)
            {
                Names.Add(P.ProjectName);
            }
            string OldName = controller.Project.ProjectName;
            string NewName = "";
            // On success, GetNewName fills NewName through ref, and the name is stored in the
            // database first, then in the GUI.
            if (RenameItem.GetNewName(Names, OldName, MaxNameLength, ref NewName))
            {
                StoreNewNameInDB(ctl.SelectedItem, NewName);
                StoreNewNameInGUI(ctl.SelectedItem, NewName);
                controller.ProjectListChanged = true;
            }
        }

        protected override void StoreNewNameInDB(object SelectedItem, string NewName)
        {
            ((IAmDaldaraProject)SelectedItem).ProjectName = NewName;
            // Rebuilds the list and reselects the renamed item by UID, so StoreNewNameInGUI runs
            // against the refreshed items.
            this.start(((IAmDaldaraProject)SelectedItem).UniqueID);
        }

        protected override bool AllowDelete()
        {
            // Delete is allowed only for an existing, unlocked project.
            return controller.Project != null && !controller.Project.PreventChanges;
        }

        protected override bool AllowEdit()
        {
            return base.AllowEdit() && controller.AllowChanges;
        }

        protected override void OnDeleteClick()
        {
            if (MessageBox.Show(DeleteMessage, "Delete?", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                base.OnDeleteClick();

                try
                {
                    // The count is taken before deleting. CompareTo(1) returns 1 for more than one
                    // item: delete and select the first remaining item. It returns 0 for exactly
                    // one: delete, empty the list and notify. An empty list returns -1 and matches
                    // neither case.
                    int coll_size = this.ctl.Items.Count;
                    IAmDaldaraProject proj = this.controller.Project;
                    // The project is cleared before deletion, so later binding refreshes see no
                    // project.
                    this.controller.Project = null;

                    switch (coll_size.CompareTo(1))
                    {
                        case 1:
                            this.controller.DataContext.Projects.Delete(proj, true);
                            start("");
                            controller.ProjectListChanged = true;
                            break;
                        case 0:
                            this.controller.DataContext.Projects.Delete(proj, true);
                            ctl.DataSource = null;
                            this.ctl.Items.Clear();
                            controller.ProjectListChanged = true;
                            NotifyInterestedParties();
                            break;
                    }
                }
                catch (Exception Err)
                {
                    // Any failure in the deletion steps is reported to the user under this
                    // binding's ErrorLoggingKey.
                    controller.DataContext.SMS.LogErrorToUser("Project Values Grid - OnDeleteClick", this.ErrorLoggingKey, Err);
                }
            }
        }

        /// <summary>
        /// The lock button stays usable in both states whenever a project exists.
        /// </summary>
        protected override bool AllowAux1()
        {
            return controller.Project != null;
        }

        protected override void OnAux1_Click()
        {
            // Switch the property
            
            // toggle that value
            bool value = !controller.Project.PreventChanges;

            // res starts as Cancel, so locking, which asks nothing, still passes the check below.
            DialogResult res = DialogResult.Cancel;
            if (value)
            {
                // changing the whole "lock" concept, we instead want ALWAYS the changes to be ON by default, once we start a project
                // but we allow turning it off to maintain this historical project and how ANYONE can edit it.
                controller.Project.PreventChanges = value;
            }
            else
            {
                // doing locks off, so we want to CONFIRM, but if they really want changed data, bring
                // them back
                res = MessageBox.Show(UnlockConfirmationMessage, UnlockConfirmationTitle, MessageBoxButtons.YesNo);

                // Unlocking takes effect only after the user confirms with Yes.
                if( res == DialogResult.Yes)
                {
                    controller.Project.PreventChanges = value;
                }
            }

            // Saving, refreshing and notifying are skipped only when the user declined to unlock.
            if (res != DialogResult.No)
            {
                controller.SavePendingChanges();
                setLockStateUIElements();
                NotifyInterestedParties();
            }
        }

        protected override bool AllowAux2()
        {
            // The status button, passed as aux2, is never enabled.
            return false;
        }

        /// <summary>
        /// This will change the text on the button and tooltip based on the state of PreventChange.  True = locked//
        /// </summary>
        private void setLockStateUIElements()
        {
            //get the status of the lock from the project 
            bool aisLocked = controller.Project != null ? this.controller.Project.PreventChanges : false;


            //set the text on the button
            this.mLockbtn.Text = aisLocked ? "Allow edits of Historical Data" : "Mark as historical";
            // When the UI has no lock label, the explanation is shown as the button's tooltip
            // instead.
            if (mLockLbl == null)
            {
                _tooltip.SetToolTip(mLockbtn, aisLocked ? LockedTextTooltip : UnlockedTextTooltip);
            }
            else
            {
                mLockLbl.Text = aisLocked ? LockedTextTooltip:UnlockedTextTooltip;
            }
        }

    }
}
