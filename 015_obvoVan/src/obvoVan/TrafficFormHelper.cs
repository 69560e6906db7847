/*
 * Connects a traffic-pattern form to a TrafficController through binding objects.
 * TrafficFormHelper creates the pattern selector, registers it with the controller and starts it.
 * The selector's constructor registers every dependent binding (message box, property combos,
 * vehicle grid, buttons), passing itself as the source they listen to. Choosing a pattern sends
 * its UniqueID to the controller, and the create, edit, copy, import and standard-pattern actions
 * each open a dialog, call the controller, then rebuild the list and reselect a pattern by UID.
 * The property combos read and write a UID string on the controller, and show or enable themselves
 * from operating_Mode and the controller's Allow flags.
 */
using SMS04AddIn.UI;
using pcToolsCore;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;


namespace obvoVan
{
    internal class TrafficFormHelper : SMS04AddIn.UI.BindingHelperForm<TrafficController, TrafficForm>
    {
        /// <summary>
        /// Creates a new form helper for the traffic form.
        /// </summary>
        /// <param name="controller">A traffic controller.</param>
        internal TrafficFormHelper(TrafficController controller, TrafficForm form) : base(controller, form, "Manage Traffic Patterns", "Traffic", null)
        {
            // Setup failures are logged to the user through the controller's SMS object instead of
            // being thrown, so the constructor returns even if some bindings were never
            // registered.
            try
            {
                var cmbPatterns = new cmbTrafficPatterns(controller, form, this);
                // add the pattern combo box first so that other controls can listen for events
                // from it.
                controller.AddBinding(cmbPatterns);

                // By the time Start runs, this combo and every binding created in its constructor
                // are registered with the controller, so the first reload's selection and
                // notifications reach them.
                cmbPatterns.Start();

            }
            catch (Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Traffic Form - SetupProjectOptions", ErrorLoggingKey, ex);
            }
        }

        protected override void OnUnitSystemChanged(bool NewSystemIsEnglish)
        {
            base.OnUnitSystemChanged(NewSystemIsEnglish);
            // The pattern list is rebuilt after a unit change, and the controller's current
            // pattern UID is passed so the same pattern is selected again.
            controller.GetBinding<cmbTrafficPatterns>().ReloadTrafficPatterns(controller.selectedTrafficPatternUID);
        }
    }

    /// <summary>
    /// Master pattern selector; the import and standard-pattern buttons passed to the base are
    /// handled by the Aux1 and Aux2 overrides below.
    /// </summary>
    internal class cmbTrafficPatterns : SMS04AddIn.UI.ComboBox<TrafficController, TrafficForm>
    {
        internal cmbTrafficPatterns(TrafficController Controller, TrafficForm Form, BindingBase F)
            : base(Controller, Form.cboPattern, "Select pattern to review/edit", "Review / Revise Traffic Form", F,
                  Form.cmdCreatePattern, Form.cmdModifyPattern, Form.cmdCopyPattern, Form.cmdDeletePattern, Form.cmdImportPattern, Form.cmdChooseStandardPatterns, null)
        {
            // memory logic:  This section of the code loads all the combo boxes for the form.  Remember that the form uses its default if we don't create a new combo box on it.
            // So if you need something special, you MAKE a special combo box and put it here.
            controller.AddBinding(new UserMessage(controller, Form, this));
            // Each dependent binding receives this combo as its source, which is how it learns of
            // pattern selection changes.
            controller.AddBinding(new cmbPatternType(controller, Form, this, Form.patternTypeLabel));
            controller.AddBinding(new cmbPavementType(controller, Form, Form.patternTypeLabel, this));
            controller.AddBinding(new PatternVehiclesGridHelper(controller, Form.C1grdVehicles, "A display of current vehicles in the traffic pattern.", this, Form.cmdAddVehicle, Form.cmdDeleteVehicle));
            controller.AddBinding(new txtPavementUse(controller, Form, this, Form.PavementUseLabel));
            controller.AddBinding(new cmbTrafficArea(controller, Form, Form.lblTrafficArea, this));
            controller.AddBinding(new chkPreventChanges(controller, Form, this));

            AssociatedControl = Form.lblPatternsInProject;

            controller.AddBinding(new cmbSubgradeCategory(controller,Form,Form.subcategoryLabel,this));
            controller.AddBinding(new subgCategoryButton(controller, Form, this));
            controller.AddBinding(new trafficAreaButton(controller, Form, this));
            controller.AddBinding(new cmbControllingVehicle(controller, Form, Form.lblControllingSelector, this));
        }


        internal void Start()
        {
            // Reselects the controller's current pattern and gives the combo keyboard focus.
            ReloadTrafficPatterns(controller.selectedTrafficPatternUID);
            ctl.Focus();
        }

        /// <summary>
        /// Checks to see if edit mode is on as this control is disabled while editing.
        /// </summary>
        /// <returns></returns>
        private bool IsEditMode()
        {
            // True for exactly two modes: FreshLook and Evaluation_Edit.
            return (controller.operating_Mode == TrafficController.Operating_Modes.FreshLook ||
                                                                           controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_Edit);
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Overrides whatever the base check set: the selector is enabled only in FreshLook and
            // Evaluation_Edit and disabled in every other mode.
            ctl.Enabled = IsEditMode();
        }

        public override object ObjectBeingBound => controller.ObjectBeingBound;

        protected override void OnSelectedIndexChanged()
        {
            // Sends the selected item's UniqueID to the controller, or an empty string when
            // nothing is selected.
            controller.SelectTrafficPattern(selectedUID);
        }

        private string selectedUID
        {
            get
            {
                // Returns an empty string rather than null when nothing is selected.
                if (ctl.SelectedItem == null) return "";
                var itm = ((SMS04.ApplicationAddIns.ListItem)ctl.SelectedItem);
                return itm.UniqueID;
            }
        }

        /// <summary>
        /// Rebuilds the list from controller.TrafficPatternNames and selects the entry whose
        /// UniqueID equals UID. Example: with entries A(u1), B(u2), C(u3) and UID u2, the loop
        /// stops at position 1, so index 1 is selected. An unknown UID leaves the index at -1.
        /// </summary>
        internal void ReloadTrafficPatterns(string UID = null)
        {
            // The busy scope returned by BusyMouse is disposed when the reload ends, including
            // when an exception is caught and logged.
            using (controller.BusyMouse(Form, false))
            {
                try
                {
                    ctl.Items.Clear();
                    int iSelectedIndex = -1;

                    // A null UID leaves the list empty. The delete handler uses this after the
                    // last pattern is removed.
                    if (UID != null)
                    {
                        ctl.DisplayMember = "PatternName";
                        var genericList = controller.TrafficPatternNames;
                        ctl.Items.AddRange(genericList.ToArray());
                        int loopPos = 0;
                        foreach (var t in genericList)
                        {
                            if (t.UniqueID == UID)
                            {
                                iSelectedIndex = loopPos;
                                break;
                            }

                            loopPos++;
                        }
                    }
                    // When no entry matches, the bindings listening to this combo are notified
                    // explicitly before the selection is cleared.
                    if (iSelectedIndex == -1)
                    {
                        NotifyInterestedParties();
                    }
                    ctl.SelectedIndex = iSelectedIndex;
                }
                catch (Exception ex)
                {
                    // Errors are logged, not rethrown, so the combo may be left empty or only
                    // partly filled.
                    controller.DataContext.SMS.LogErrorToUser("Traffic Form - ReloadTrafficPatterns", ErrorLoggingKey, ex);
                }
            }
        }

        /// <summary>
        /// Creating needs project changes to be allowed and no result-viewing mode. AllowAux1 and
        /// AllowAux2 build on this check.
        /// </summary>
        protected override bool AllowCreate()
        {
            return controller.AllowProjectChanges && NotViewingPatternResult();

        }

        private bool NotViewingPatternResult()
        {
            // False in LayerSet_WhatIf, Evaluation_ViewCalculatedResult and Design_LayerSet_Data,
            // and true in every other mode.
            return (controller.operating_Mode != TrafficController.Operating_Modes.LayerSet_WhatIf &&
                    controller.operating_Mode != TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult &&
                    controller.operating_Mode != TrafficController.Operating_Modes.Design_LayerSet_Data);
        }


        /// <summary>
        /// Selects the item whose UniqueID matches through the SelectedIndex property and falls
        /// back to the first item if nothing ends up selected. An empty list clears both the text
        /// and the index.
        /// </summary>
        private void SetUID(string newUID)
        {
            if (ctl.Items.Count > 0)
            {

                for (int i = 0; i < ctl.Items.Count; i++)
                {
                    if (((SMS04.ApplicationAddIns.ListItem)ctl.Items[i]).UniqueID == newUID)
                    {
                        SelectedIndex = i;
                        break;
                    }
                }

                if (ctl.SelectedItem == null) ctl.SelectedIndex = 0;
            }
            else
            {
                ctl.ResetText();
                ctl.SelectedIndex = -1;
            }
        }

        /// <summary>
        /// Opens the dialog in create mode. On OK, pending changes are saved before the pattern is
        /// created from the dialog's name and design type, and the value returned is used as the
        /// UID to select. The method completes synchronously.
        /// </summary>
        protected override async Task OnCreateClickAsync()
        {
            var frmTraffic = new TrafficForms.Traffic_CreateOrModify(controller, TrafficForms.Traffic_CreateOrModify.OperatingModes.CreateNewPattern, null);
            if (frmTraffic.ShowDialog() == DialogResult.OK)
            {
                controller.SavePendingChanges();
                var trafficNewName = controller.NewTrafficPattern(frmTraffic.DataContext.trafficName, frmTraffic.DataContext.designType);
                ReloadTrafficPatterns(trafficNewName);
            }
            await Task.CompletedTask;
        }

        /// <summary>
        /// A pattern counts as used when it is the project's default, is referenced by any layer
        /// set of any design, or appears in the first table of the available layer models. Each
        /// later check runs only while nothing has matched yet, and a used pattern can never be
        /// deleted.
        /// </summary>
        protected override bool AllowDelete()
        {
            bool used = (selectedUID == controller.Project.UID_DefaultTrafficPattern);

            if (!used)
            {
                used |= controller.Project.Design.DesignsCollection.Any(d =>
                {
                    return d.Layersets.Any(l => { return l.UID_DSGNTPUniqueId == selectedUID; });
                });
            }

            if (!used)
            {

                var ds = controller.Project.AvailableLayerModels();
                // Only the first table of the returned data set is scanned, and each row's
                // UID_TrafficPattern value is compared as a string.
                if (ds.Tables[0] != null)
                {
                    foreach (var r in ds.Tables[0].Rows)
                    {
                        if (((DataRow)r)["UID_TrafficPattern"].ToString() == selectedUID)
                        {
                            used = true;
                            break;
                        }
                    }
                }
            }
            return controller.AllowProjectChanges && base.AllowDelete() && NotViewingPatternResult() && !used
                ;
        }

        /// <summary>
        /// After the user confirms and the controller deletes the pattern, the current entry is
        /// removed locally to choose a neighbour. Example: with three items, deleting index 2
        /// leaves two, and 2 &gt;= 2 moves the index to 1. Deleting index 0 keeps 0, which is now
        /// the former second item. Deleting the only item gives -1 and a null UID.
        /// </summary>
        protected override void OnDeleteClick()
        {
            if (MessageBox.Show("You are deleting a traffic pattern; you will not be able to undo this operation", "Confirm Delete", MessageBoxButtons.OKCancel) == DialogResult.OK)
            {
                controller.DeleteTrafficPattern();

                int selectedIndex = ctl.SelectedIndex;
                ctl.Items.RemoveAt(selectedIndex);
                if (ctl.Items.Count == 0)
                {
                    selectedIndex = -1;
                }
                else if (selectedIndex >= ctl.Items.Count)
                {
                    selectedIndex = ctl.Items.Count - 1;
                }
                else
                {
                    ctl.SelectedIndex = selectedIndex;
                }
                string newUid = null;
                if (selectedIndex != -1)
                {
                    newUid = ((SMS04.ApplicationAddIns.ListItem)ctl.Items[selectedIndex]).UniqueID;
                }
                // The reload rebuilds the list from the controller, so the local removal above
                // only decides which neighbouring UID is reselected.
                ReloadTrafficPatterns(newUid);
            }
        }

        protected override bool AllowEdit()
        {
            // Editing also requires header changes to be allowed, which create and copy do not
            // check.
            return controller.AllowProjectChanges && controller.AllowHeaderChanges && base.AllowEdit() && NotViewingPatternResult();
        }

        protected override bool AllowCopy()
        {
            return controller.AllowProjectChanges && base.AllowCopy() && NotViewingPatternResult();
        }

        protected override bool OnEditClick()
        {
            // Opens the dialog in rename mode for the selected pattern. Returns true only when the
            // dialog is accepted and the name and design type have been updated.
            var frmTraffic = new TrafficForms.Traffic_CreateOrModify(controller, TrafficForms.Traffic_CreateOrModify.OperatingModes.RenameExistingPattern, controller.SelectedTrafficPattern);
            if (frmTraffic.ShowDialog() == DialogResult.OK)
            {
                controller.UpdateCurrentTrafficPattern(frmTraffic.DataContext.trafficName, frmTraffic.DataContext.designType);


                ReloadTrafficPatterns(controller.selectedTrafficPatternUID);
                return true;
            }
            return false;
        }

        protected override void OnCopyClick()
        {
            var frmTraffic = new TrafficForms.Traffic_CreateOrModify(controller, TrafficForms.Traffic_CreateOrModify.OperatingModes.CopyExistingPattern, controller.SelectedTrafficPattern);
            // The non-short-circuit & evaluates both sides, but the copy runs only when the dialog
            // returns OK and a pattern is still selected. The copy goes into
            // controller.ProjectUID, and its returned UID is selected.
            if (frmTraffic.ShowDialog() == DialogResult.OK & Form.cboPattern.SelectedItem != null)
            {
                var strSelected = controller.CopyTrafficPattern(frmTraffic.DataContext.trafficName, controller.ProjectUID);
                ReloadTrafficPatterns(strSelected);
            }

        }

        protected override bool AllowAux1()
        {
            // Import is allowed under the same conditions as create.
            return AllowCreate() && NotViewingPatternResult();
        }

        protected override void OnAux1_Click()
        {
            // Collects the UniqueIDs of the checked patterns and the UniqueID of the chosen
            // database. Nothing is imported when no pattern is checked.
            var frmTraffic = new TrafficForms.Traffic_ImportPatterns(controller);
            if (frmTraffic.ShowDialog() == DialogResult.OK)
            {

                var objSelectedPatterns = frmTraffic.chkImportPatterns.CheckedItems;

                List<string> listUIDs = new List<string>();

                foreach (var obj in objSelectedPatterns)
                {
                    listUIDs.Add(((SMS04.ApplicationAddIns.ListItem)obj).UniqueID);
                }

                if (listUIDs.Count > 0)
                {
                    var databaseFile = ((SMS04.ApplicationAddIns.ListItem)frmTraffic.cboDatabasesAvailable.SelectedItem).UniqueID;

                    var newPatterns = controller.NewTrafficPatternImport(listUIDs, databaseFile);
                    // Unlike create, pending changes are saved after the import, and the first UID
                    // returned is selected.
                    controller.SavePendingChanges();
                    ReloadTrafficPatterns(newPatterns[0]);
                }
            }
        }

        protected override bool AllowAux2()
        {
            // Adding standard patterns needs the same conditions as create.
            return controller.AllowProjectChanges && AllowCreate() && NotViewingPatternResult();
        }

        protected override void OnAux2_Click()
        {
            var frmTraffic = new TrafficForms.Traffic_StandardPatterns(controller);
            if (frmTraffic.ShowDialog() == DialogResult.OK)
            {
                var objSelectedPatterns = frmTraffic.chkStandardPatterns.CheckedItems;

                List<string> listUIDs = new List<string>();

                foreach (var obj in objSelectedPatterns)
                {
                    listUIDs.Add(((SMS04.ApplicationAddIns.ListItem)obj).UniqueID);
                }

                // The read-only option chooses between read-only and read-write copies. The
                // controller is called even when no pattern is checked, and a pattern is
                // reselected only if at least one new UID comes back.
                var mode = frmTraffic.optReadOnly.Checked ? ITrafficPattern.StandardCopyModes.ReadOnlyCopy : ITrafficPattern.StandardCopyModes.ReadWriteCopy;

                var newUIDs = controller.NewTrafficPatternStandard(mode, listUIDs);

                if (newUIDs.Count > 0) ReloadTrafficPatterns(newUIDs[0]);

            }
        }

    }

    /// <summary>
    /// Status line that shows why the current pattern cannot be edited. Its text is written only on
    /// change notifications.
    /// </summary>
    internal class UserMessage : SMS04AddIn.UI.TextBox<TrafficController, TrafficForm>
    {
        internal UserMessage(TrafficController Controller, TrafficForm Form, BindingBase cmbPatterns)
            : base(Controller, Form.txtMessage, "", "Traffic Form", false, cmbPatterns)
        {
        }

        /// <summary>
        /// Conditions are tested in priority order: locked project, layer-model properties, then
        /// traffic changes not allowed. Example: changes allowed, no layer model, traffic changes
        /// not allowed and zero patterns gives "No Pattern". Only when traffic changes are allowed
        /// is the message cleared.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (!controller.AllowProjectChanges)
            {
                this.ctl.Text = "Project Locked";
            }
            else if (controller.PropertiesSetByLayerModel)
            {
                this.ctl.Text = "Properties based on layer model";
            }
            else if (!controller.AllowTrafficChanges)
            {
                if (controller.TrafficPatternNames.Count() == 0)
                {
                    ctl.Text = "No Pattern";
                }
                else if (controller.AllowHeaderChanges)
                {
                    ctl.Text = "Traffic not editable";
                }
                else // traffic pattern read only
                {
                    this.ctl.Text = "Pattern not editable";
                }
            }
            else
            {
                this.ctl.Text = "";
            }
        }

        /// <summary>
        /// Reads as empty and ignores writes, so the base value path never changes the message
        /// text.
        /// </summary>
        protected override string StringValue
        {
            get => "";

            set { } // no action for property set
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Never editable. Visible only outside FreshLook mode and only while it holds a
            // message.
            ctl.Enabled = false;
            ctl.Visible = (controller.operating_Mode != TrafficController.Operating_Modes.FreshLook && 
                !string.IsNullOrEmpty(this.ctl.Text));
        }
    }

    /// <summary>
    /// Base for combos that bind a UID string on the controller. Subclasses supply the list through
    /// loadStaticList and the value through stringValue.
    /// </summary>
    internal abstract class cmbPatternProperty : SMS04AddIn.UI.ComboBox<TrafficController, TrafficForm>
    {
        private System.Windows.Forms.Label _lbl;
        private bool _requiresPatternTypeIsMixed;
        protected abstract string stringValue { get; set; }

        internal cmbPatternProperty(bool requiresPatternTypeIsMixed, TrafficController Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase cmbPattern, System.Windows.Forms.Label lbl)
            : base(Controller, ctl, ToolTipText, "Traffic Form", cmbPattern)
        {
            _lbl = lbl;
            // Fixed at construction. In Design_LayerSet_Data mode the mixed-type requirement is
            // dropped, so the combo stays visible whatever PatternTypeIsMixed says.
            _requiresPatternTypeIsMixed = requiresPatternTypeIsMixed && controller.operating_Mode != TrafficController.Operating_Modes.Design_LayerSet_Data;
        }


        protected void loadStaticList(List<SMS04.ApplicationAddIns.ListItem> list)
        {
            // Items show Name and carry UniqueID as their value, so SelectedValue is the UID
            // string compared with stringValue.
            LoadComboBox("Name", "UniqueID", list);
        }


        public override object ObjectBeingBound => controller.ObjectBeingBound;

        /// <summary>
        /// Enabled while traffic or header changes are allowed, and the label follows the combo's
        /// visibility. The current value is pushed into the combo only while it is visible.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            bool bModifying = controller.AllowTrafficChanges || controller.AllowHeaderChanges;
            ctl.Enabled = bModifying; // if we are not editing, disable controller.
            bool bVisible = true;
            if (_requiresPatternTypeIsMixed)
            {
                bVisible = controller.PatternTypeIsMixed;
            }
            ctl.Visible = bVisible;
            if (_lbl != null) _lbl.Visible = bVisible;
            // NB:  We don't really need to trigger the setting of the value if we are modifying a controller; this prevents
            //      another notification.  However, we DO have to notify IF we are displaying an already existing controller
            if(bVisible == true)
                OnBindingCurrentChanged(null, null);
        }

        protected override void OnBindingCurrentChanged(object sender, EventArgs e)
        {
            // With no existing pattern the selection is cleared with an empty value.
            if (controller.PatternExists)
            {
                SelectedValue = stringValue;
            }
            else
            {
                SelectedValue = "";
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            if (controller.PatternExists && ctl.SelectedValue != null)
            {
                // Writes back only when the selection differs from the controller's value, so
                // reselecting the stored value does not set it again.
                if ( stringValue != (ctl.SelectedValue.ToString()))
                {
                    stringValue = ctl.SelectedValue.ToString();
                }
            }

        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Enables the combo unconditionally after the base check. Subclasses replace this with
            // mode-specific rules.
            ctl.Enabled = true;
        }
    }

    /// <summary>
    /// Remember that the controller combo box isn't deemed interested in information from this combo box.
    /// </summary>
    internal class cmbPatternType : cmbPatternProperty
    {
        /// <summary>
        /// Passes false, so the pattern type stays visible whether or not the pattern is mixed. It
        /// also registers an auto-detect checkbox binding that uses this combo as its source.
        /// </summary>
        internal cmbPatternType(TrafficController Controller, TrafficForm Form, BindingBase cmbPattern, System.Windows.Forms.Label lbl)
            : base(false, Controller, Form.cboPatternType, "Mixed patterns have controlling vehicles", cmbPattern, lbl)
        {
            controller.AddBinding(NewchkAutoDetectControlling);
        }

        protected override void OnEnableAndVisibleCheck()
        {

            // The base check is not called here. Modes without a case, such as FreshLook, leave
            // visibility and enabled state as they were, and the design modes hide the combo and
            // its label without changing Enabled.
            switch (controller.operating_Mode)
            {
                    case TrafficController.Operating_Modes.Evaluation_Edit:
                        ctl.Visible = true;
                        // In Evaluation_Edit, changing the type needs header changes to be allowed
                        // and the project not to be marked PreventChanges.
                        ctl.Enabled = controller.AllowHeaderChanges && !(controller.Project.PreventChanges);
                        break;

                    case TrafficController.Operating_Modes.LayerSet_WhatIf:
                    case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                        ctl.Visible = true;
                        ctl.Enabled = false;
                        break;
                
                    case TrafficController.Operating_Modes.Design_Edit:
                    case TrafficController.Operating_Modes.Design_LayerSet_Data:
                        ctl.Visible = false;
                        Form.patternTypeLabel.Visible = false;
                        break;
            }
        }

        /// <summary>
        /// We need to know if we should be showing the chk-group for setting controlling vehicles
        /// </summary>
        private chkAutoDetectControlling NewchkAutoDetectControlling
        {
            // Each read builds a new checkbox binding. The constructor reads it once.
            get
            {
                return new chkAutoDetectControlling(controller, Form, this);
            }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

        }
        protected override void LoadStaticMembers()
        {
            loadStaticList(controller.PatternTypes);
        }

        protected override string stringValue
        {
            get
            {
                return controller.UID_TPPatternType;
            }
            set
            {
                controller.UID_TPPatternType = value;
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            // The base call stores the new type first. The controlling-vehicle grid binding is
            // then fetched from the controller and rebuilt, which assumes that binding has been
            // registered.
            base.OnSelectedIndexChanged();

            // NB:  We want to do the default build, so we need to rebuild our controlling objects.
            controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridRebuilds();
        }

    }
    internal class cmbSubgradeCategory : cmbPatternProperty
    {
        /// <summary>
        /// Passes true, so outside Design_LayerSet_Data mode the combo is visible only for mixed
        /// patterns.
        /// </summary>
        internal cmbSubgradeCategory(TrafficController Controller, TrafficForm Form, System.Windows.Forms.Label lbl, BindingBase cmbPatternType)
            : base(true, Controller, Form.cboSubgradeCategory, "", cmbPatternType, lbl)
        {
        }

        protected override void LoadStaticMembers()
        {
            loadStaticList(controller.SubgradeCategory);
        }
        protected override string stringValue
        {
            get
            {
                return controller.UID_TPSubgradeCategory;
            }
            set
            {
                controller.UID_TPSubgradeCategory = value;
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            // After the category is stored, the controlling grid is updated rather than rebuilt.
            base.OnSelectedIndexChanged();

            // NB:  By setting this, we remove the default value calculation; we are deliberately choosing a category.
            controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridUpdates();
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Applied after the base check, so these cases override its unconditional enable.
            // Modes without a case keep the base result.
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    // Hidden in Design_Edit, although Enabled still follows AllowTrafficChanges.
                    ctl.Enabled = controller.AllowTrafficChanges;
                    Form.subcategoryLabel.Visible = false;
                    break;

                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    ctl.Visible = true;
                    ctl.Enabled = false;
                    Form.subcategoryLabel.Visible = true;
                    break;

                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                    ctl.Visible = true;
                    ctl.Enabled = true;
                    Form.subcategoryLabel.Visible = true;
                    break;

                case TrafficController.Operating_Modes.Evaluation_Edit:
                    // In Evaluation_Edit both the combo and its label appear only for mixed
                    // patterns, and editing needs header changes and a project not marked
                    // PreventChanges.
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.AllowHeaderChanges && !(controller.Project.PreventChanges);
                    Form.subcategoryLabel.Visible = controller.PatternTypeIsMixed;
                    break;
            }
        }
    }

}
