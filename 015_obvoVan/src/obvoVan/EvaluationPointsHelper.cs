/*
 * Shows the evaluation points of the currently selected vehicle in an X/Y grid. Each Rebind clears
 * and refills one reused DataTable, sorted by X and then by Y, and binds it to the grid. Header
 * units and number formats are applied once. Any change reported by the parent binding triggers a
 * Rebind, so the grid follows the vehicle chosen in the controller.
 */
using SMS04;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// This class handles the compilation, display, etc. of the evaluation points
    /// </summary>
    class EvaluationPointsHelper : DataGridViewHelper<DetailedLEResultsController, DetailedLEResults>
    {
        private const string evalPointXColumnName = "X";
        private const string evalPointYColumnName = "Y";

        /// <summary>
        /// Created on first use and reused after that; newEvalPointTable only clears its rows on
        /// later calls, so the grid keeps getting the same column set.
        /// </summary>
        private DataTable _evalPointTable;
        /// <summary>
        /// Set after the first formatGridColumns pass, so headers and cell styles are written only
        /// once.
        /// </summary>
        private bool _gridColumnFormatsApplied;

        internal EvaluationPointsHelper(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent)
            : base(controller, form.dgvEvalPoints, "Evaluation points for this vehicle", DetailedLEResultsController.ErrorString, true, parent)
        {
        }

        private DataTable newEvalPointTable()
        {
            if (_evalPointTable is null)
            {
                _evalPointTable = new DataTable();
                _evalPointTable.Columns.Add(evalPointXColumnName, typeof(double));
                _evalPointTable.Columns.Add(evalPointYColumnName, typeof(double));
            }
            else
                _evalPointTable.Rows.Clear();

            return _evalPointTable;
        }

        private void formatGridColumns()
        {
            if (!_gridColumnFormatsApplied)
            {
                string lengthLabel = $"({controller.DataContext.UnitsText.Thickness})";
                DataGridViewCellStyle lengthStyle = ctl.DefaultCellStyle.Clone();
                // English units show two decimals and metric units show none, so a coordinate of
                // 12.345 displays as 12.35 or as 12.
                lengthStyle.Format = controller.DataContext.EnglishUnitsSelected ? "F2" : "F0";

                ctl.Columns[evalPointXColumnName].HeaderText = "X " + lengthLabel;
                ctl.Columns[evalPointXColumnName].DefaultCellStyle = lengthStyle;
                ctl.Columns[evalPointYColumnName].HeaderText = "Y " + lengthLabel;
                ctl.Columns[evalPointYColumnName].DefaultCellStyle = lengthStyle;

                _gridColumnFormatsApplied = true;
            }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            Rebind();
        }
        public override void Rebind()
        {
            base.Rebind();

            // Requires a selection in the controller; with none, Item1 is read from null and
            // throws.
            IVehicle theVehicle = controller.SelectedVehicleAndMass.Item1;

            DataTable table = newEvalPointTable();

            // Points at (10,5), (0,3) and (0,1) are listed as (0,1), (0,3), (10,5).
            foreach (IAmAnEvaluationPoint aEvalPt in theVehicle.EvaluationPointList.OrderBy(ep => ep.uX).ThenBy(ep => ep.uY))
            {
                DataRow evalPointRow = table.NewRow();
                evalPointRow.BeginEdit();
                evalPointRow[evalPointXColumnName] = aEvalPt.uX;
                evalPointRow[evalPointYColumnName] = aEvalPt.uY;
                table.Rows.Add(evalPointRow);
                evalPointRow.AcceptChanges();
            }

            ctl.DataSource = table;

            formatGridColumns();
        }
    }
}
