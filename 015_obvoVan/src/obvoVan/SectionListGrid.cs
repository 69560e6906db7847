/*
 * Lists the reportable items for the selected evaluation and report in a grid with an Include
 * check box per row, and creates the Select All, Select None and Run Report buttons that act on
 * it. When the parent report list notifies a change, LoadItemsIntoGrid rebuilds a one-table
 * DataSet from either DCP tests or representative APE and LEEP layersets the report definition
 * accepts. It then reapplies any saved inclusion selection, groups rows by evaluation type and
 * sorts them. Check box edits and bulk selection changes notify the buttons so they recheck their
 * enabled state. Running a report first turns the checked rows into a report input, then snapshots
 * the checked UIDs for the next reload.
 */
using pc07;
using pc07.UI.Common;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// Class to manage the list of available evaluations for inclusion in a report
    /// </summary>
    internal class SectionListGrid : C1FlexGridForListItems<APELEEPReportsController, Reports, ILayerSet>
    {
        /// <summary>
        /// The report list this grid was built under; its selected report UID and definition decide
        /// what the grid loads.
        /// </summary>
        private ReportListBox _parent;
        /// <summary>
        /// These table and column names are also the grid column names, which LoadItemsIntoGrid and
        /// resetAllIncludeValues match by Name to set captions, visibility and editing.
        /// </summary>
        private const string RLS_TABLE = "ReportableLayersets";
        private const string RLS_COLUMN_UID = "UID_LayerSet";
        private const string RLS_COLUMN_EVALUATION_TYPE = "EvaluationType";
        private const string RLS_COLUMN_LOCATION_NAME = "LocationName";
        private const string RLS_COLUMN_LAYERSET_NAME = "LayersetName";
        private const string RLS_COLUMN_INCLUDE_IN_REPORT = "IncludeInReport";

        /// <summary>
        /// UIDs that were checked at the last report run; null until SaveCurrentSelection first
        /// runs, in which case reloads leave every row included.
        /// </summary>
        private HashSet<string> _selectedLayerModelUIDs;

        internal SectionListGrid(APELEEPReportsController controller, Reports form, ReportListBox parent) :
            base(controller, form.grdLayersets, "", "", true, parent, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null)
        {
            _parent = parent;

            // Each button is given this grid as its parent binding and reads its row counts to
            // decide whether it is enabled.
            controller.AddBinding<RunReportsButton>(new RunReportsButton(controller, form, this));
            controller.AddBinding<SelectAllButton>(new SelectAllButton(controller, form, this));
            controller.AddBinding<SelectNoneButton>(new SelectNoneButton(controller, form, this));
        }


        /// <summary>
        /// Builds an empty DataSet whose single table holds one row per reportable item: its UID,
        /// evaluation type, Include flag, section location name and item name.
        /// </summary>
        private static DataSet createReportLayersetDataset()
        {
            DataSet ds = new DataSet();
            DataTable dt = ds.Tables.Add(RLS_TABLE);
            dt.Columns.Add(RLS_COLUMN_UID, typeof(string));
            dt.Columns.Add(RLS_COLUMN_EVALUATION_TYPE, typeof(string));
            dt.Columns.Add(RLS_COLUMN_INCLUDE_IN_REPORT, typeof(bool));
            dt.Columns.Add(RLS_COLUMN_LOCATION_NAME, typeof(string));
            dt.Columns.Add(RLS_COLUMN_LAYERSET_NAME, typeof(string));

            return ds;
        }

        private void AddToReportLayersetsTable(DataTable rlsTable, IAmAnEvaluation eval, ILayerSet layerModel)
        {
            // Every new row starts included; AcceptChanges marks it unchanged so the table holds
            // no pending edits.
            DataRow newRow = rlsTable.Rows.Add();
            newRow[RLS_COLUMN_UID] = layerModel.UniqueID;
            newRow[RLS_COLUMN_EVALUATION_TYPE] = eval.EvaluationType;
            newRow[RLS_COLUMN_INCLUDE_IN_REPORT] = true;
            // Needs layerModel.FDR to be non-null; addMatchingRepresentativeLayersetsToTable
            // filters out layersets without one before calling here.
            newRow[RLS_COLUMN_LOCATION_NAME] = layerModel.FDR.LocationName;
            newRow[RLS_COLUMN_LAYERSET_NAME] = layerModel.Name;

            rlsTable.AcceptChanges();
        }


        /// <summary>
        /// Save the current inclusion selection so we can re-apply it (best effort basis) after each change in report selection
        /// </summary>
        internal void SaveCurrentSelection()
        {
            // With nothing bound the saved set ends up empty rather than null, so a later reload
            // matches nothing and keeps every row included.
            System.Data.DataTable dt = (System.Data.DataTable)ctl.DataSource;

            _selectedLayerModelUIDs = new HashSet<string>();

            if (dt != null)
            {
                foreach (System.Data.DataRow row in dt.Rows)
                {
                    // Only rows whose Include cell AllowNull.BooleanValue reads as true contribute
                    // their non-empty UIDs.
                    if (AllowNull.BooleanValue(row[RLS_COLUMN_INCLUDE_IN_REPORT]))
                    {
                        string UID = row[RLS_COLUMN_UID].ToString();
                        if (!string.IsNullOrEmpty(UID) && !_selectedLayerModelUIDs.Contains(UID))
                        {
                            _selectedLayerModelUIDs.Add(UID);
                        }
                    }
                }
            }
        }

        private void LoadItemsIntoGrid()
        {
            System.Data.DataSet ds = null;
            // Needs both a current project and a selected report; otherwise the else branch
            // unbinds the grid, which drops the selectable count to zero and disables all three
            // buttons.
            if (controller.Project != null && _parent.SelectedReportUID != "")
            {
                ds = createReportLayersetDataset();

                // sorting will be important to keep the displayed list organized - not the best for memory but it is all done after we have the resulting dataset.
                int processLayerCountsPerPage = 2;
                // These are the grid column indices used for sizing and sorting if the column loop
                // below does not find the named columns; processLayerCountsPerPage ends up holding
                // the evaluation type column.
                int locationNameColumn = 3;
                int layersetNameColumn = 4;

                try
                {
                    // BeginUpdate holds off redrawing while data and columns change; the finally
                    // block always ends the update and applies the sort, even if loading throws.
                    ctl.BeginUpdate();

                    // if the report is for the DCP, we are in a bit of a different world. We are expecting that this report only shows
                    // one sort of evaluation, but the framework can include different types based on the report requested

                    if (_parent.SelectedReport is DCPTestReport)
                    {
                        // DCP reports list every test of every DCP test evaluation, without the
                        // representative or relevance filtering used for layersets.
                        addDCPTestsToDataset(ds, SelectedReport);
                    }
                    else
                    {
                        // Other reports get representative APE and LEEP layersets that the report
                        // definition accepts for the selected report's subreport ID.
                        addReportLayersetsToDataSet(ds, controller.ReportDefinition(_parent.SelectedReportUID), controller.SubreportID(_parent.SelectedReportUID));
                    }

                    // we are trying to preserve the selection list that was possibly present before the user changed the report request that
                    // brought us here refreshing the list.

                    if (_selectedLayerModelUIDs != null)
                    {
                        // Restoring works by intersection: saved {A, B} with new rows A and C
                        // gives matched {A}, so A stays included and C is unchecked; saved {X}
                        // with rows A and C matches nothing and both stay included.
                        HashSet<string> matched = new HashSet<string>();
                        // in case we have created a grouped dataset, need to explicitly avoid double counting selections already selected.
                        foreach (DataRow row in ds.Tables[RLS_TABLE].Rows)
                        {
                            string UID = row[RLS_COLUMN_UID].ToString();
                            if (_selectedLayerModelUIDs.Contains(UID) && !matched.Contains(UID))
                            {
                                matched.Add(UID);
                            }
                        }
                        // as long as there is not a complete mismatch, then clean the selection based on the results
                        if (matched.Count > 0)
                        {
                            foreach (DataRow row in ds.Tables[RLS_TABLE].Rows)
                            {
                                if (!matched.Contains(row[RLS_COLUMN_UID].ToString()))
                                {
                                    // Each cleared row is accepted at once, so the bound table
                                    // holds no pending edits.
                                    row.BeginEdit();
                                    row[RLS_COLUMN_INCLUDE_IN_REPORT] = false;
                                    row.AcceptChanges();
                                }
                            }
                        }
                    }

                    // Grouping is removed before the new table is bound and only set again once
                    // the columns are configured.
                    ctl.GroupDescriptions = null;
                    ctl.DataSource = ds.Tables[RLS_TABLE];

                    // Columns are recognised by their table column names; any other column, such
                    // as the UID, is hidden, and only Include can be edited.
                    foreach (C1.Win.C1FlexGrid.Column col in ctl.Cols)
                    {
                        switch (col.Name)
                        {
                            case RLS_COLUMN_LOCATION_NAME:
                                col.Visible = true;
                                col.Caption = "Section";
                                // SafeIndex values are kept for the auto-size and sort calls that
                                // follow.
                                locationNameColumn = col.SafeIndex;
                                col.AllowEditing = false;
                                break;
                            case RLS_COLUMN_LAYERSET_NAME:
                                col.Visible = true;
                                col.Caption = "Report Item";
                                layersetNameColumn = col.SafeIndex;
                                col.AllowEditing = false;
                                break;
                            case RLS_COLUMN_EVALUATION_TYPE:
                                col.Visible = true;
                                col.Caption = "Evaluation Type";
                                col.AllowEditing = false;
                                processLayerCountsPerPage = col.SafeIndex;
                                break;
                            case RLS_COLUMN_INCLUDE_IN_REPORT:
                                col.Visible = true;
                                col.Caption = "Include";
                                col.AllowEditing = true;
                                break;
                            default:
                                col.Visible = false;
                                break;
                        }
                    }

                    // do not allow selection feedback - keeps the display cleaner
                    ctl.SelectionMode = System.Windows.Forms.SelectionMode.None;

                    ctl.AutoSizeCol(locationNameColumn);
                    ctl.AutoSizeCol(layersetNameColumn);

                    // Grouping by evaluation type adds group node rows to the grid, which
                    // resetAllIncludeValues has to skip.
                    ctl.GroupDescriptions = new string[] { RLS_COLUMN_EVALUATION_TYPE };
                }
                finally
                {
                    ctl.EndUpdate();
                    // Sorts ascending by evaluation type, then by section location, so rows within
                    // each evaluation type are ordered by section.
                    ctl.Cols[processLayerCountsPerPage].Sort = C1.Win.C1FlexGrid.SortFlags.Ascending;
                    ctl.Cols[locationNameColumn].Sort = C1.Win.C1FlexGrid.SortFlags.Ascending;
                    ctl.Sort(C1.Win.C1FlexGrid.SortFlags.UseColSort, processLayerCountsPerPage, locationNameColumn);
                }
            }
            else
            {
                // ds is still null here, so the grid is left unbound.
                ctl.DataSource = ds;
            }
        }

        private void addReportLayersetsToDataSet(DataSet ds, IAmAPCaseEvaluationReport reportDefinition, string subReportID)
        {
            DataTable dt = ds.Tables[RLS_TABLE];

            // APE evaluations are added before LEEP ones; the final sort decides the displayed
            // order.
            addMatchingRepresentativeLayersetsToTable(controller.Project.APE_Leep.APEEvaluations, dt, reportDefinition, subReportID);
            addMatchingRepresentativeLayersetsToTable(controller.Project.APE_Leep.LEEPEvaluations, dt, reportDefinition, subReportID);
        }

        private void addDCPTestsToDataset(DataSet ds, IAmAPCaseEvaluationReport reportDefinition)
        {
            DataTable dt = ds.Tables[RLS_TABLE];
            // Every DCP row gets the evaluation type of the first test evaluation, or an empty
            // string when there is none, so all tests fall into a single group.
            string evaluationType = controller.Project.DCP.TestEvaluations.FirstOrDefault()?.EvaluationType ?? "";
            foreach (IAmADCPTest test in controller.Project.DCP.TestEvaluations.SelectMany(e => e.DCP_Tests))
            {
                DataRow newRow = dt.Rows.Add();
                newRow[RLS_COLUMN_UID] = test.UniqueID;
                newRow[RLS_COLUMN_EVALUATION_TYPE] = evaluationType;
                newRow[RLS_COLUMN_INCLUDE_IN_REPORT] = true;
                newRow[RLS_COLUMN_LOCATION_NAME] = test.FDR.LocationName;
                newRow[RLS_COLUMN_LAYERSET_NAME] = test.TestName;
            }

            // One AcceptChanges after the loop marks every added row unchanged.
            dt.AcceptChanges();
        }

        /// <summary>
        /// True once any NDT of the layerset has run iterations and produced layers; no NDTs gives
        /// false. For example NDTs with (0 iterations, 3 layers) and (5 iterations, 2 layers) give
        /// true from the second.
        /// </summary>
        private bool hasBackcalculationResults(IAmALEEP_LayerSet ls)
        {
            IEnumerable<IAmALEEP_NDT> ndts = ls.NDTs;
            if (ndts.Count() == 0)
            {
                return false;
            }
            foreach (var ndt in ndts)
            {
                if (ndt.TotalIterations > 0 && ndt.Layers.Count() > 0)
                {
                    return true;
                }
            }

            return false;
        }

        private void addMatchingRepresentativeLayersetsToTable(IEnumerable<IHaveFDR> toBeAdded, DataTable dt, IAmAPCaseEvaluationReport reportDefinition, string subReportID)
        {
            // Layersets
            // only want to report about the representative pavement sections
            foreach (var eval in toBeAdded)
            {
                foreach (var ls in eval.Layersets)
                {
                    // The FDR check protects AddToReportLayersetsTable, which reads
                    // FDR.LocationName; whether a layerset fits the report is left to the report
                    // definition, given the subreport ID.
                    if (ls.IsRepresentative
                        && ls.FDR != null
                        && reportDefinition.LayerModelIsRelevantToMe(controller.DataContext, controller.Project, ls, subReportID))
                    {
                        AddToReportLayersetsTable(dt, eval, ls);
                    }
                }
            }
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // Runs whenever the parent report list notifies, which it does on each report
            // selection and rebinding, so the grid is rebuilt every time.
            base.OnNotificationOfChange(ItemChanged);
            LoadItemsIntoGrid();
        }

        protected override void OnAfterEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
        {
            base.OnAfterEdit(sender, e);
            // Notifying after a check box edit lets the buttons recount checked rows and update
            // their enabled state.
            NotifyInterestedParties();
        }

        /// <summary>
        /// Counts every row of the bound table, checked or not; zero when nothing is bound or the
        /// source is not a DataTable.
        /// </summary>
        internal int SelectableLayerModelCount
        {
            get
            {
                if (ctl == null)
                {
                    return 0;
                }
                if (ctl.DataSource == null || !(ctl.DataSource is DataTable))
                {
                    return 0;
                }

                return (ctl.DataSource as DataTable).Rows.Count;
            }
        }

        /// <summary>
        /// Counts rows whose Include cell is true, reading the bound table rather than grid rows,
        /// so group nodes are never counted.
        /// </summary>
        internal int IncludedLayerModelCount
        {
            get
            {
                if (SelectableLayerModelCount == 0)
                {
                    return 0;
                }

                int retVal = 0;
                if (ctl.DataSource != null && ctl.DataSource is DataTable)
                {
                    foreach (System.Data.DataRow row in (ctl.DataSource as DataTable).Rows)
                    {
                        if ((bool)row[RLS_COLUMN_INCLUDE_IN_REPORT])
                        {
                            retVal++;
                        }
                    }
                }

                return retVal;
            }
        }

        private void resetAllIncludeValues(bool newValue)
        {
            // Stays -1 when the grid has no Include column, in which case nothing is changed and
            // no one is notified.
            int includeIndex = -1;

            // find the column index of the include flag
            foreach (C1.Win.C1FlexGrid.Column col in ctl.Cols)
            {
                if (col.Name == RLS_COLUMN_INCLUDE_IN_REPORT)
                {
                    includeIndex = col.SafeIndex;
                    break;
                }
            }

            if (includeIndex >= 0)
            {
                // get the list of data rows in the grid (skipping group nodes) and reset a cell at a time to the appropriate value.
                List<int> rowIndices = new List<int>();

                foreach (C1.Win.C1FlexGrid.Row row in ctl.Rows)
                {
                    if (!row.IsNode)
                    {
                        rowIndices.Add(row.SafeIndex);
                    }
                }

                foreach (int rowIndex in rowIndices)
                {
                    // In bound mode SetData writes through to the table's Include cells, which
                    // IncludedLayerModelCount reads.
                    ctl.SetData(rowIndex, includeIndex, newValue);
                }

                // A single notification after all cells change lets the buttons recheck their
                // state once.
                NotifyInterestedParties();
            }
        }

        internal void SelectAllLayerModels() => resetAllIncludeValues(true);

        internal void SelectNoLayerModels() => resetAllIncludeValues(false);


        internal IAmAPCaseEvaluationReport.ReportInput GetReportInputToIncludeInReport()
        {
            // Expects a bound DataTable; RunReportsButton is only enabled when the bound table has
            // rows.
            System.Data.DataTable dt = (System.Data.DataTable)ctl.DataSource;

            HashSet<string> includedItemUIDs = new HashSet<string>();

            foreach (System.Data.DataRow row in dt.Rows)
            {
                if ((bool)row[RLS_COLUMN_INCLUDE_IN_REPORT])
                {
                    includedItemUIDs.Add((string)row[RLS_COLUMN_UID]);
                }
            }

            // for DCP, we are only really supposed to get one set of tests back, but let's try to be more general than that just in case
            // and we will throw an error during the request process on the report side when we get back the incorrect number of tests of the wrong type
            if (SelectedReport is DCPTestReport)
            {
                // Matching tests are taken across all DCP test evaluations in project order, not
                // grid order.
                return new IAmAPCaseEvaluationReport.DCPTestInput(
                    controller.Project.DCP.TestEvaluations
                        .SelectMany(e => e.DCP_Tests)
                        .Where(t => includedItemUIDs.Contains(t.UniqueID))
                        .ToList()
                    );
            }
            else
            {
                // APE and LEEP layersets are matched by UID against the checked rows and returned
                // in two separate lists, each in project order.
                IList<IAmAnAPE_LayerSet> apeLayersets = new List<IAmAnAPE_LayerSet>();
                foreach (IAmAnAPEEvaluation eval in controller.Project.APE_Leep.APEEvaluations)
                {
                    foreach (IAmAnAPE_LayerSet ls in eval.Layersets)
                    {
                        if (includedItemUIDs.Contains(ls.UniqueID))
                        {
                            apeLayersets.Add(ls);
                        }
                    }
                }

                IList<IAmALEEP_LayerSet> leepLayersets = new List<IAmALEEP_LayerSet>();
                foreach (IAmALEEPEvaluation eval in controller.Project.APE_Leep.LEEPEvaluations)
                {
                    foreach (IAmALEEP_LayerSet ls in eval.Layersets)
                    {
                        if (includedItemUIDs.Contains(ls.UniqueID))
                        {
                            leepLayersets.Add(ls);
                        }
                    }
                }
                return new IAmAPCaseEvaluationReport.APE_LEEP_Input(apeLayersets, leepLayersets);
            }
        }

        /// <summary>
        /// Both pass straight through to the parent report list so the buttons can reach the report
        /// without holding the list.
        /// </summary>
        internal string SelectedReportUID => _parent.SelectedReportUID;

        internal IAmAPCaseEvaluationReport SelectedReport => _parent.SelectedReport;
    }

    /// <summary>
    /// base class for the buttons that change the inclusion selection in the grid,
    /// all interrelated to the same bindings for the grid.
    /// </summary>
    internal class GridSelectButton : Button<APELEEPReportsController, Reports>
    {
        /// <summary>
        /// Enabled only when the grid has at least one row; subclasses narrow this further.
        /// </summary>
        private SectionListGrid _parent;
        internal GridSelectButton(APELEEPReportsController controller, Button ctl, SectionListGrid parent) : base(controller, ctl, "", parent)
        {
            _parent = parent;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Enabled = _parent.SelectableLayerModelCount > 0;
        }

        protected SectionListGrid GridHelper => _parent;
    }

    internal class SelectAllButton : GridSelectButton
    {
        internal SelectAllButton(APELEEPReportsController controller, Reports form, SectionListGrid parent) : 
            base(controller, form.cmdSelectAll, parent)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            if (ctl.Enabled)
            {
                // Enabled only while some rows are unchecked: with 3 rows and 2 included it stays
                // enabled; with all 3 included it is disabled.
                ctl.Enabled = GridHelper.IncludedLayerModelCount < GridHelper.SelectableLayerModelCount;
            }
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
            GridHelper.SelectAllLayerModels();
        }
    }

    internal class SelectNoneButton : GridSelectButton
    {
        internal SelectNoneButton(APELEEPReportsController controller, Reports form, SectionListGrid parent) :
            base(controller, form.cmdSelectNone, parent)
        {
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
            GridHelper.SelectNoLayerModels();
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            if (ctl.Enabled)
            {
                // Enabled only while at least one row is checked.
                ctl.Enabled = GridHelper.IncludedLayerModelCount > 0;
            }
        }
    }

    internal class RunReportsButton : Button<APELEEPReportsController, Reports>
    {
        private SectionListGrid _parent;

        internal RunReportsButton(APELEEPReportsController controller, Reports form, SectionListGrid parent) : 
            base(controller, form.cmdRunReport, "",  parent)
        {
            _parent = parent;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Needs at least one row and at least one checked row; a checked count above zero
            // already implies rows exist.
            ctl.Enabled = _parent.SelectableLayerModelCount > 0 && _parent.IncludedLayerModelCount > 0;
        }

        protected override async System.Threading.Tasks.Task OnClickAsync(object sender, EventArgs e)
        {
            // The input is built before the snapshot; LoadItemsIntoGrid reapplies that snapshot
            // when the report changes, so checks changed after the last run are not carried over.
            IAmAPCaseEvaluationReport.ReportInput input = _parent.GetReportInputToIncludeInReport();
            // need this to be able to go back and re-apply the selections used when changing the report type.
            _parent.SaveCurrentSelection();

            await controller.RunReport(ctl.FindForm(), _parent.SelectedReportUID, input);
        }
    }
}
