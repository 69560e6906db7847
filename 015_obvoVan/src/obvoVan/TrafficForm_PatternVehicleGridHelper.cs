/*
 * Drives the editable traffic grid of a pattern: it builds a roadway or airfield column layout,
 * fills the rows from the controller's traffic sorted by vehicle name, and sets per-column editing
 * and colours from the controller's operating mode. Create, delete and cell edits go to the
 * controller. For mixed patterns, the controller then recalculates controlling traffic. After
 * create, delete or a change notification, the controlling-vehicle helper's
 * ControllingTrafficWithGridRebuilds rebuilds both this grid and its own. A UID-to-name dictionary
 * is shared by the vehicle column's data map and the sort. Vehicles missing from it get temporary
 * Unknown-N names that are dropped again on each reload.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using pc07.UI.Common;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using SMS04AddIn.ORMapping;

namespace obvoVan
{


    #region Grid Control
    internal class PatternVehiclesGridHelper : VehicleGridHelperBase
    {
        #region Interface configuration variables
        /// <summary>
        /// Filled once in the constructor from every vehicle in the data context. Grid cells hold
        /// vehicle UIDs, and this map supplies the names shown. LoadTrafficRows adds placeholder
        /// names for UIDs that are not in it.
        /// </summary>
        internal IDictionary<string, string> dictVehicleNames = new Dictionary<string, string>();
        /// <summary>
        /// UIDs that got an Unknown-N placeholder on the last load. They are removed from the name
        /// map at the start of the next load, so the numbering starts again at 1.
        /// </summary>
        private HashSet<string> _missingVehicleUIDs = new HashSet<string>();
        internal string VehicleValueMember = "UniqueID";
        internal string VehicleDisplayMember = "Name";

        #endregion
 
        #region Constructors
        internal PatternVehiclesGridHelper(TrafficController Controller, C1FlexGrid ctl, string ToolTipText, BindingBase Parent, Button Create, Button Delete)
            : base(Controller, ctl, ToolTipText, Parent, Create, Delete)
        {
            // Registers the controlling-vehicle grid helper with this helper as its parent. The
            // create, delete and notification handlers below find it later through GetBinding.
            controller.AddBinding(new grdControllingHelperC1Flex(this.controller, this.Form, this));


            foreach (ListItem item in controller.DataContext.Vehicles.All())
            {
                // Dictionary.Add throws on a repeated key, so two vehicles with the same UniqueID
                // make construction fail.
                dictVehicleNames.Add(item.UniqueID, item.Name);
            }
        }
        #endregion

        #region OnEnableAndVisibleCheck -- continued

        /// <summary>
        /// Runs the base checks first, then only narrows editing per mode. Modes that are not
        /// listed keep whatever the base left.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                case TrafficController.Operating_Modes.Evaluation_Edit:
                    foreach (Column c in ctl.Cols)
                    {
                        if (c.Name != CONTROLLING_COLUMN_NAME)
                        {
                            // The &= can only switch editing off. A column stays editable only if
                            // the base left it editable and traffic changes are allowed.
                            c.AllowEditing &= controller.AllowTrafficChanges;
                            c.StyleDisplay.BackColor = CellBackColor(c.AllowEditing);
                        }
                    }
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    foreach (Column c in ctl.Cols)
                    {
                        if (c.Name != CONTROLLING_COLUMN_NAME)
                        {
                            c.AllowEditing = false;
                            c.StyleDisplay.BackColor = CellBackColor(false);
                        }
                    }
                    break;
                // Unlike the other cases, this one also makes the controlling column read-only.
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    foreach (Column c in ctl.Cols)
                    {

                        c.AllowEditing = false;
                        c.StyleDisplay.BackColor = CellBackColor(false);
                    }
                    break;
            }

            // Keep the first column editable in all modes
            if (ctl.Cols.Count > 0)
            {
                // This runs after the switch, so it overrides the read-only setting that the
                // view-result case just gave every column, including the first.
                ctl.Cols[0].AllowEditing = true;
            }
        }

        private Color CellBackColor(bool isWritable)
        {
            // Read-only cells are greyed with ControlLight, and writable ones use the normal
            // window colour.
            return isWritable ? SystemColors.Window : SystemColors.ControlLight;
        }
        #endregion

        #region Event Methods
        protected override bool AllowCreate()
        {
            return controller.AllowProjectChanges && controller.AllowTrafficChanges && controller.HasPatterns;
        }

        protected override bool AllowDelete()
        {
            // Same as AllowCreate, plus HasTraffic, so deleting is disabled on an empty pattern.
            return (controller.AllowProjectChanges && controller.HasPatterns && controller.AllowTrafficChanges && controller.HasTraffic);
        }
        /// <summary>
        /// The chooser is modal and the method runs synchronously; the awaited completed task only
        /// satisfies the async signature. Cancelling the dialog changes nothing. On OK, the
        /// controlling vehicle is cleared if it is auto-detected or not yet set, and one traffic
        /// entry is added per selected vehicle.
        /// </summary>
        protected override async Task OnCreateClickAsync()
        {
            pc07.UI.Common.ChooseVehicles ChooseVehiclesForm = new pc07.UI.Common.ChooseVehicles(controller.DataContext.Vehicles, controller.PavementUseIsRoadway, false);
            if (ChooseVehiclesForm.ShowDialog() == DialogResult.OK)
            {
                if (controller.AutoDetectControlling)
                {
                    controller.changeControllingVehicle("", "");
                }
                else
                    if (controller.UID_TPControllingTraffic == null)
                {
                    controller.changeControllingVehicle("", "");
                }

                foreach (ListItem item in ChooseVehiclesForm.SelectedItems)
                {
                    controller.AddVehicleData(item.UniqueID);
                }

                controller.SelectedTrafficPatternChanged();

                // This rebuild re-creates both grids, with column layout, rows and controlling
                // data built afresh.
                controller.GetBinding<grdControllingHelperC1Flex>()
                .ControllingTrafficWithGridRebuilds();

                controller.SavePendingChanges();
                // The rebuild goes through LoadTrafficRows, so the mode-based edit flags must be
                // applied again afterwards.
                OnEnableAndVisibleCheck();
            }
            await Task.CompletedTask;
        }

        internal int GetTotalRowCount()
        {
            return ctl.Rows.Count;
        }

        protected override void OnDeleteClick()
        {
            // Row is -1 when nothing is selected. LoadTrafficRows resets it to -1 after every
            // load, so after any rebuild a row must be picked again.
            if (ctl.Row == -1)
            {
                MessageBox.Show("Select a traffic row to delete", "No Vehicle Selected", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // With no traffic, the click silently does nothing.
            if (controller.TrafficCount > 0)
            {
                int intRow = ctl.Row;
                int ObjIndex = trafficColIdx;
                // The key comes from the hidden traffic ID column. It identifies the traffic
                // entry, not the vehicle, so only the selected row is deleted even when the same
                // vehicle appears twice.
                string intKey = ctl[intRow, ObjIndex].ToString();
                controller.DeleteVehicleData(intKey);

                controller.SelectedTrafficPatternChanged();

                controller.GetBinding<grdControllingHelperC1Flex>()
                                 .ControllingTrafficWithGridRebuilds();

                OnEnableAndVisibleCheck();
            }
        }

        #endregion

        #region Notification: Changes

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
           
            // Any change reported by another binding triggers a full rebuild of both grids.
            controller.GetBinding<grdControllingHelperC1Flex>()
                                 .ControllingTrafficWithGridRebuilds();
        }

        #endregion

        #region Editors -- Grid Cells

        /// <summary>
        /// Only the passes and load columns are checked. If IsValid is false afterwards, the editor
        /// is reset to the cell's stored value and the edit is cancelled.
        /// </summary>
        protected override void OnValidateEdit(object sender, ValidateEditEventArgs e)
        {
            base.OnValidateEdit(sender, e);

            if (ctl == null)
            {
                e.Cancel = false;
                return;
            }

            // Validate passes
            int rowIdx = e.Row;
            // The row's bound object is an item of the list that LoadTrafficRows set as the grid's
            // DataSource.
            var obj = ctl.Rows[rowIdx].DataSource as ITrafficItem;

            if (e.Col == totalPassesColIdx)
            {
                double passes;
                // TryParse leaves 0 on failure, so text like "abc" is validated as 0 passes. The
                // second argument to ValidatePasses is true for airfield patterns.
                double.TryParse(ctl.Editor.Text, out passes);

                var passVal = obj.ValidatePasses(passes, !controller.PavementUseIsRoadway);

                ErrorTextSet(ctl.Editor, passVal);
            }

            if (e.Col == loadColIdx)
            {
                double load;
                double.TryParse(ctl.Editor.Text, out load);

                string loadVal = obj.ValidateLoad(load);

                ErrorTextSet(ctl.Editor, loadVal);
            }

            if (IsValid == false)
            {
                ctl.Editor.Text = ctl[e.Row, e.Col].ToString();
                e.Cancel = true;
            }
        }
        /// <summary>
        /// Notifies the other bindings only when the vehicle, load or passes column changed. Edits
        /// to any other column end here without recalculation.
        /// </summary>
        protected override void OnAfterEdit(object sender, RowColEventArgs e)
        {
            bool calledNotify = false;
            if (ctl == null)
                return;

            if (e.Col == vehicleColIdx)
            {
                // Both cells hold UIDs, because the vehicle column displays names through its data
                // map.
                string UID_trafficItem = ctl[e.Row, trafficColIdx].ToString();
                string UID_vehicle = ctl[e.Row, vehicleColIdx].ToString();
             
                // A vehicle change repaints only its own row and, unlike the load and passes
                // branches, does not call SelectedTrafficPatternChanged.
                controller.ModifyVehicleData(UID_trafficItem, UID_vehicle);
                recalculateControllingAndUpdateEquivalentPasses();
                ctl.Rows[e.Row].Invalidate();
                calledNotify = true;
            }
            else if (e.Col == loadColIdx)
            {
                recalculateControllingAndUpdateEquivalentPasses();

                if (!controller.PavementUseIsRoadway)
                {
                    // Airfield requires manual refreshing of Load (CD) column
                    ctl.Cols[LOAD_CD_COLUMN_NAME].Invalidate();
                }

                controller.SelectedTrafficPatternChanged();

                calledNotify = true;
            }
            else if (e.Col == totalPassesColIdx)
            {
                recalculateControllingAndUpdateEquivalentPasses();

                if (!controller.PavementUseIsRoadway)
                {
                    // Airfield requires manual refreshing of Passes (D) column
                    ctl.Cols[TOTAL_PASSES_D_COLUMN_NAME].Invalidate();
                }

                controller.SelectedTrafficPatternChanged();

                calledNotify = true;
            }

            if (calledNotify)
            {
                NotifyInterestedParties();
            }
        }

        /// <summary>
        /// Recalculates only for mixed patterns and never while a calculation is in progress. The
        /// column is repainted only if it exists, because the build methods add it only in certain
        /// modes.
        /// </summary>
        private void recalculateControllingAndUpdateEquivalentPasses()
        {
            if (controller.PatternTypeIsMixed && controller.operating_Mode != TrafficController.Operating_Modes.Evaluation_CalculationInProgress)
            {
                controller.CalculateControllingTraffic();

                if (ctl.Cols.Contains(EQUIVALENT_PASSES_COLUMN_NAME))
                {
                    // Displays latest Equivalent Passes
                    ctl.Cols[EQUIVALENT_PASSES_COLUMN_NAME].Invalidate();
                }
            }
        }

        protected override void OnCellButtonClick(object sender, RowColEventArgs e)
        {
            base.OnCellButtonClick(sender, e);
        }
        #endregion

        #region definition of Traffic Grid
        /// <summary>
        /// Removes all pre-existing grid rows containing traffic information and instantiates a new row for each traffic item in the view model.
        /// Callers currently need to call OnEnableAndVisibleCheck() after this call
        /// </summary>
        internal void LoadTrafficRows()
        {
            // Removes rows from the bottom until only the fixed header rows remain: one row for
            // roadway and two for airfield, as set by the build methods.
            while (ctl.Rows.Count > ctl.Rows.Fixed)
            {
                ctl.Rows.Remove(ctl.Rows.Count - 1);
            }
            List<ITrafficItem> mg = new List<ITrafficItem>();

            int mgMissingCount = 0;

            // Placeholders from the previous load are removed first, so each load numbers unknown
            // vehicles from 1.
            foreach (var uid in _missingVehicleUIDs)
            {
                if (dictVehicleNames.ContainsKey(uid))
                {
                    dictVehicleNames.Remove(uid);
                }
            }
            _missingVehicleUIDs.Clear();
            foreach (var mi in controller.Traffic)
            {
                // The counter rises only the first time a UID is seen. Two rows with the same
                // missing vehicle get one Unknown-1 name and a count of 1.
                if (!dictVehicleNames.ContainsKey(mi.UID_Vehicle))
                {
                    dictVehicleNames.Add(mi.UID_Vehicle, string.Format("Unknown-{0}", ++mgMissingCount));
                    _missingVehicleUIDs.Add(mi.UID_Vehicle);
                }


                mg.Add(mi);
            }

            // Shows the warning label and icon, with singular or plural wording. With no missing
            // vehicles, both are hidden again.
            if (mgMissingCount > 0)
            {
                Form.lblVehicleError.Visible = true;
                Form.pbTrafficWarning.Visible = true;
                string mgError;
                // display an error message
                if (mgMissingCount == 1)
                {
                    mgError = "This traffic pattern contains a reference to a custom vehicle that is not in this database; it is shown as Unknown-1 and will not be used in calculations.";
                }
                else
                {
                    mgError = string.Format("This traffic pattern contains references to {0} custom vehicles that are not in this database; these are shown as Unknown-X and will not be used in calculations.", mgMissingCount);
                }

                Form.lblVehicleError.Text = mgError;
            }
            else
            {
                Form.lblVehicleError.Visible = false;
                Form.pbTrafficWarning.Visible = false;
            }



            // The sort looks up every UID in the name map. The loop above makes sure each traffic
            // UID has an entry, either real or a placeholder.
            mg.Sort(new CompareVehicles(dictVehicleNames));

            ctl.DataSource = mg;

            // Clears the selection, so the delete button asks for a row until the user picks one.
            ctl.Row = -1;
            ctl.Col = -1;

        }

        /// <summary>
        /// Builds the roadway layout with a single header row. The leading controlling marker
        /// column is hidden when the controlling vehicle is auto-detected. Equivalent passes is
        /// added only for mixed patterns in the four listed modes, never in Design_Edit.
        /// </summary>
        private void BuildRoadwayTrafficColumns()
        {
            HeaderRows(1, false);

            bool controllingVisible = !controller.AutoDetectControlling;
            AddGridColumn(CONTROLLING_COLUMN_NAME, "", controllingVisible, false)
                .Width = 15;

            // Freezes the controlling marker column at the left.
            ctl.Cols.Fixed = 1;
            // Remains after ID column replaced with TrafficColumn
            AddGridColumn(TRAFFIC_COLUMN_NAME, "ID", false, false)
                .Visible = false;

            Column vehicle = AddGridColumn(VEHICLE_COLUMN_NAME, "Traffic", true, false);
            vehicle.Width = 370;
            vehicle.DataMap = dictVehicleNames as IDictionary;

            AddGridColumn(LOAD_COLUMN_NAME, "Load (" + controller.uLoadText + ")", true, true);
            AddGridColumn(TOTAL_PASSES_COLUMN_NAME, "Passes", true, true);

            if (controller.PatternTypeIsMixed)
            {
                if (controller.operating_Mode == TrafficController.Operating_Modes.Design_LayerSet_Data ||
                    controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_Edit ||
                    controller.operating_Mode == TrafficController.Operating_Modes.LayerSet_WhatIf ||
                    controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult)
                    AddGridColumn(EQUIVALENT_PASSES_COLUMN_NAME, "Equivalent Passes", false, true);
            }


        }

        /// <summary>
        /// Same order as the roadway layout, but with two header rows whose second line names the
        /// areas. It adds Load C, D and Passes D columns created with editing off, and a narrower
        /// vehicle column.
        /// </summary>
        private void BuildAirfieldTrafficColumns()
        {
            HeaderRows(2, true);

            bool controllingVisible = !controller.AutoDetectControlling;
            AddGridColumn(CONTROLLING_COLUMN_NAME, "", controllingVisible, false)
                .Width = 15;

            ctl.Cols.Fixed = 1;
            // Remains after ID column replaced with TrafficColumn
            AddGridColumn(TRAFFIC_COLUMN_NAME, "ID", false, false)
                .Visible = false;

            Column vehicle = AddGridColumn(VEHICLE_COLUMN_NAME, "Traffic", true, false);
            vehicle.Width = 220;
            vehicle.DataMap = dictVehicleNames as IDictionary;


            AddGridColumn(LOAD_COLUMN_NAME, "Load (" + controller.uLoadText + ")", "Areas A, B", true, true);
            AddGridColumn(LOAD_CD_COLUMN_NAME, "Load (" + controller.uLoadText + ")", "Areas C, D", false, true);

            AddGridColumn(TOTAL_PASSES_COLUMN_NAME, "Passes", "Areas A, B, C", true, true);
            AddGridColumn(TOTAL_PASSES_D_COLUMN_NAME, "Passes", "Area D", false, true);

            if (controller.PatternTypeIsMixed)
            {
                if (controller.operating_Mode == TrafficController.Operating_Modes.Design_LayerSet_Data ||
                    controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_Edit ||
                    controller.operating_Mode == TrafficController.Operating_Modes.LayerSet_WhatIf ||
                    controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult)
                    AddGridColumn(EQUIVALENT_PASSES_COLUMN_NAME, "Equivalent Passes", false, true);
            }
        }

        /// <summary>
        /// Unbinds the grid and clears it, then hides it when no pattern exists; otherwise it
        /// builds the layout for the pavement use and loads the rows. Errors are reported through
        /// LogErrorToUser and not rethrown.
        /// </summary>
        internal void GridTrafficBuilder()
        {
            try
            {
                // Stop the grid from automatically generating columns in the event that the traffic grid data is empty
                ctl.DataSource = null;
                // Stops the grid from generating its own columns when the traffic data is empty.
                ctl.AutoGenerateColumns = false;

                ClearGrid();
                if (!controller.PatternExists)
                {
                    ctl.Visible = false;
                }
                else
                {
                    ctl.Visible = true;

                    if (controller.PavementUseIsRoadway)
                    {
                        BuildRoadwayTrafficColumns();
                    }
                    else
                    {
                        BuildAirfieldTrafficColumns();
                    }

                    LoadTrafficRows();
                }
            }
            catch (Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Traffic Form - gridBuilder", ErrorLoggingKey, ex);
            }
        }

        #endregion
    }

    /// <summary>
    /// Orders traffic by vehicle display name using PartNumberStringSort. Entries for the same
    /// vehicle are ordered by passes, highest first.
    /// </summary>
    internal class CompareVehicles : IComparer<ITrafficItem>
    {
        private IDictionary<string, string> _dictVehicleNames;

        public CompareVehicles(IDictionary<string, string> dictVehicleNames)
        {
            _dictVehicleNames = dictVehicleNames;
        }

        public int Compare(ITrafficItem x, ITrafficItem y)
        {
            string uidX = x.UID_Vehicle;
            string uidY = y.UID_Vehicle;
            // The indexer throws KeyNotFoundException for a UID that has no name, so the map must
            // cover every item being sorted.
            string nameX = _dictVehicleNames[uidX];
            string nameY = _dictVehicleNames[uidY];
            int namesort = ListItemMembers.PartNumberStringSort(nameX, nameY);
            if (namesort != 0)
            {
                return namesort;
            }

            // For same vehicle, list larger pass counts first 
            return (x.TotalPasses.CompareTo(y.TotalPasses)) * -1;
        }
    }
    #endregion
}
