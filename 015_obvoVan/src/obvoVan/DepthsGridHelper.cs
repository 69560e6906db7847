/*
 * Keeps an editable one-column table of calculation depths for a grid, seeds it from the layer
 * structure, and passes the positive depths to the controller after every change. The constructor
 * registers a results grid helper and walks the ordered layers top-down, summing thicknesses into
 * a running depth. It then adds default rows near layer boundaries. Adding, deleting, editing a
 * cell and change notifications each end in setEvalDepths, which rebuilds the depth set and
 * notifies interested parties. _uMaxDepth caps the values the grid accepts.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Forms;
using pc07.UI.Common;
using pcToolsCore;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

namespace obvoVan
{
    internal class DepthsGridHelper : DataGridViewHelper<DetailedLEResultsController, DetailedLEResults>
    {
        private const string depthColumnName = "Depth";
        /// <summary>
        /// Backing store for the grid; rows hold doubles in the thickness units of the data
        /// context, with 0.0 marking a row the user has not set yet.
        /// </summary>
        private readonly DataTable _depthsTable;
        /// <summary>
        /// Bottom of the last layer with positive thickness; zero-thickness layers below it do not
        /// extend it.
        /// </summary>
        private readonly double _uMaxDepth;

        internal DepthsGridHelper(DetailedLEResultsController controller, DetailedLEResults form, TrafficItemHelper parent, LECalculationMethodHelper method) : base(controller, form.dgvDepths, "Calculation depths", "Detailed LE Results", true, parent, form.cmdAddDepth, null, null, form.cmdDeleteDepth)
        {
            controller.AddBinding(new ResultsGridHelper(controller, form, this, method));
            //Create a depths table
            _depthsTable = new DataTable();
            _depthsTable.Columns.Add(depthColumnName, typeof (double));
            if (controller.LayerModel.IsFlexible)
            {
                var laydepth = 0.0;
                var maxAsphaltDepth = double.MinValue;
                var maxSubgradeSurfaceDepth = double.MinValue;
                _uMaxDepth = 0.0;
                foreach (var lay in controller.LayerModel.OrderedLayers)
                {
                    // Tracks the bottom of the deepest asphalt layer, e.g. asphalt 4, base 6,
                    // subgrade 0 gives 4.
                    if (lay.IsAsphalt && lay.uThickness + laydepth > maxAsphaltDepth) maxAsphaltDepth = lay.uThickness + laydepth;
                    // The strict comparison keeps the top of the deepest subgrade layer; in the
                    // same example the running depth 10 is recorded when the subgrade is reached.
                    if (lay.IsSubgrade && laydepth > maxSubgradeSurfaceDepth) maxSubgradeSurfaceDepth = laydepth;
                    // In the example _uMaxDepth ends at 10, because the zero-thickness subgrade
                    // does not move it.
                    if (lay.uThickness > 0) _uMaxDepth = laydepth + lay.uThickness;
                    laydepth += lay.uThickness;
                }
                //Add the surface of the top asphalt as a calculation depth
                if (maxAsphaltDepth > double.MinValue)
                {
                    // Moves the depth a small unit-dependent amount up from the layer bottom, e.g.
                    // 4 becomes 3.999 in English units.
                    maxAsphaltDepth -= ((IAmAnAddInController) controller.DataContext).EnglishUnitsSelected ? .001 : 0.0254;
                    addDepthRow(maxAsphaltDepth);
                }
                //Add the subgrade surface as a calculation depth
                if (maxSubgradeSurfaceDepth > double.MinValue)
                {
                    // Moves the depth the same kind of small amount below the subgrade top, e.g.
                    // 10 becomes 10.001 in English units.
                    maxSubgradeSurfaceDepth += ((IAmAnAddInController)controller.DataContext).EnglishUnitsSelected ? .001 : 0.0254;
                    addDepthRow(maxSubgradeSurfaceDepth);
                }
            }
            else
            {
                var laydepth = 0.0;
                var maxPCCDepth = double.MinValue;
                _uMaxDepth = 0.0;
                foreach (var lay in controller.LayerModel.OrderedLayers)
                {
                    // Same walk as the flexible branch, but only the bottom of the deepest PCC
                    // layer is tracked.
                    if (lay.IsPCC && lay.uThickness + laydepth > maxPCCDepth) maxPCCDepth = lay.uThickness + laydepth;
                    if (lay.uThickness > 0) _uMaxDepth = laydepth + lay.uThickness;
                    laydepth += lay.uThickness;
                }
                //Add the surface of the PCC as a calculation depth
                if (maxPCCDepth > double.MinValue)
                {
                    maxPCCDepth -= ((IAmAnAddInController)controller.DataContext).EnglishUnitsSelected ? 0.001 : 1.0;
                    addDepthRow(maxPCCDepth);
                }
            }
            // Runs even when no default rows were added, so the controller is always handed the
            // current set, possibly empty.
            setEvalDepths();
        }

        private void addDepthRow(double newDepth)
        {
            var task = _depthsTable.NewRow();
            task.BeginEdit();
            task[depthColumnName] = newDepth;
            _depthsTable.Rows.Add(task);
            // Every added row pushes the full depth set again, so the constructor may publish it
            // up to three times.
            setEvalDepths();
        }

        /// <summary>
        /// Example: with 3 depth rows, deleting 2 selected rows is allowed but deleting all 3 is
        /// not; nothing is allowed when no row is selected.
        /// </summary>
        protected override bool AllowDelete()
        {
            // Allow the deletion as long as there are at least one row left (at least one calc depth!)
            return base.AllowDelete()
                   &&
                   (ctl.SelectedRows.Count > 0 && _depthsTable.Rows.Count > ctl.SelectedRows.Count);
        }

        protected override void OnDeleteClick()
        {
            // Rows are collected first so that removing them from the bound table does not alter
            // the SelectedRows collection while it is being enumerated.
            var selectedrows = new List<DataRow>();
            foreach (DataGridViewRow r in ctl.SelectedRows)
            {
                if (r.DataBoundItem != null && r.DataBoundItem is DataRowView) selectedrows.Add((r.DataBoundItem as DataRowView).Row);
            }

            foreach (var r in selectedrows) _depthsTable.Rows.Remove(r);
            ctl.Refresh();
            setEvalDepths();
        }

        protected override async Task OnCreateClickAsync()
        {
            await Task.CompletedTask;
            // The new row starts at 0.0, which setEvalDepths skips until the user enters a
            // positive depth.
            addDepthRow(0.0);
            ctl.Refresh();
        }

        protected override void OnCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            base.OnCellValidating(sender, e);
            var d = 0.0;
            // Cancelling keeps focus in the cell; with _uMaxDepth 10, "12", "-1" and "abc" are
            // rejected, while "0" is accepted but later ignored.
            if (double.TryParse(e.FormattedValue.ToString(), out d))
            {
                if (d < 0.0 || d > _uMaxDepth) e.Cancel = true;
            }
            else e.Cancel = true;
        }

        protected override void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(sender, e);
            setEvalDepths();
        }

        public override void Rebind()
        {
            ctl.DataSource = _depthsTable;
            // The header shows the thickness unit text, e.g. "Depth (in.)".
            ctl.Columns[depthColumnName].HeaderText = "Depth (" + controller.DataContext.UnitsText.Thickness + ")";
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            setEvalDepths();
        }

        private void setEvalDepths()
        {
            // The set drops repeated depths as far as Length equality treats them as equal.
            var l = new HashSet<Length>();

            foreach (var r in _depthsTable.Rows)
            {
                var d = 0.0;
                if (double.TryParse(((DataRow) r)[depthColumnName].ToString(), out d))
                {
                    // Zero and negative depths are never sent, so the placeholder rows left by
                    // OnCreateClickAsync have no effect.
                    if (d > 0.0)
                    {
                        var ld = new Length(d, controller.EnglishUnitsSelected);
                        if (!l.Contains(ld)) l.Add(ld);
                    }
                }
            }
            controller.SetEvalDepths(l);
            NotifyInterestedParties();
        }
    }
}
