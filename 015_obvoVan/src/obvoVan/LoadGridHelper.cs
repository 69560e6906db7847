/*
 * Shows the per-tire loads of the selected vehicle in a grid: tire number, position, share of the
 * gross mass and contact area. Only tires whose UseInLed flag is set appear, in tire-number order.
 * One DataTable is reused and is cleared and refilled on each Rebind. Headers and styles are
 * formatted once, and the grid rebinds whenever the parent binding reports a change.
 */
using pcToolsCore.StaticLibraryTypes;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// This class handles the compilation, display, etc. of the tire loads
    /// </summary>
    class LoadGridHelper : DataGridViewHelper<DetailedLEResultsController, DetailedLEResults>
    {
        private const string tireNumberColumnName = "Tire Number";
        private const string tireXColumnName = "X";
        private const string tireYColumnName = "Y";
        private const string tireLoadColumnName = "Load";
        private const string tireContactAreaColumnName = "Contact Area";

        /// <summary>
        /// Built with typed columns on first use; later calls only clear its rows.
        /// </summary>
        private DataTable _loadTable;
        /// <summary>
        /// Guards formatGridColumns, so header text and cell styles are set on the first Rebind
        /// only.
        /// </summary>
        private bool _gridColumnFormatsApplied;

        internal LoadGridHelper(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent)
            : base(controller, form.dgvLoads, "Wheel loads for this vehicle", DetailedLEResultsController.ErrorString, true, parent)
        {
        }

        private DataTable newLoadTable()
        {
            if (_loadTable is null)
            {
                _loadTable = new DataTable();
                _loadTable.Columns.Add(tireNumberColumnName, typeof(int));
                _loadTable.Columns.Add(tireXColumnName, typeof(double));
                _loadTable.Columns.Add(tireYColumnName, typeof(double));
                _loadTable.Columns.Add(tireLoadColumnName, typeof(double));
                _loadTable.Columns.Add(tireContactAreaColumnName, typeof(double));
            }
            else
                _loadTable.Rows.Clear();

            return _loadTable;
        }

        private void formatGridColumns()
        {
            if(!_gridColumnFormatsApplied)
            {
                string lengthLabel = $"({controller.DataContext.UnitsText.Thickness})";
                DataGridViewCellStyle lengthStyle = ctl.DefaultCellStyle.Clone();
                // Tire positions show two decimals in English units and none in metric units.
                lengthStyle.Format = controller.DataContext.EnglishUnitsSelected ? "F2" : "F0";

                ctl.Columns[tireXColumnName].HeaderText = "X " + lengthLabel;
                ctl.Columns[tireXColumnName].DefaultCellStyle = lengthStyle;
                ctl.Columns[tireYColumnName].HeaderText = "Y " + lengthLabel;
                ctl.Columns[tireYColumnName].DefaultCellStyle = lengthStyle;

                string massLabel = controller.DataContext.EnglishUnitsSelected ? "(lbs)" : "(kg)";
                DataGridViewCellStyle loadStyle = ctl.DefaultCellStyle.Clone();
                // N0 rounds to whole units with group separators, so 25000.4 lbs shows as 25,000.
                loadStyle.Format = "N0";
                ctl.Columns[tireLoadColumnName].HeaderText = "Load " + massLabel;
                ctl.Columns[tireLoadColumnName].DefaultCellStyle = loadStyle;

                string areaLabel = $"({controller.DataContext.UnitsText.Area})";
                DataGridViewCellStyle areaStyle = ctl.DefaultCellStyle.Clone();
                areaStyle.Format = "F2";

                ctl.Columns[tireContactAreaColumnName].HeaderText = "Contact Area " + areaLabel;
                ctl.Columns[tireContactAreaColumnName].DefaultCellStyle = areaStyle;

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
            // Gross mass is taken in pounds or kilograms to match the Load column header chosen in
            // formatGridColumns.
            double vehicleMass = controller.DataContext.EnglishUnitsSelected ? controller.SelectedVehicleAndMass.Item2.PoundsAvoirdupois : controller.SelectedVehicleAndMass.Item2.Kg;

            DataTable table = newLoadTable();

            // The if statement is the loop body, and tires with UseInLed cleared get no row. The
            // Load column therefore sums to the gross mass only if the listed percentages total
            // 100.
            foreach (IGearTire aGearTire in theVehicle.GearTireList.OrderBy(t => t.TireNumber))
                if (aGearTire.UseInLed)
                {
                    DataRow loadRow = table.NewRow();
                    loadRow.BeginEdit();
                    loadRow[tireNumberColumnName] = aGearTire.TireNumber;
                    loadRow[tireXColumnName] = aGearTire.uX;
                    loadRow[tireYColumnName] = aGearTire.uY;
                    // PercentLoad is a percentage of the gross mass: 25 on a 100,000 lb vehicle
                    // gives 25,000 lb.
                    loadRow[tireLoadColumnName] = (aGearTire.PercentLoad / 100.0) * vehicleMass;
                    loadRow[tireContactAreaColumnName] = aGearTire.uCalculatedContactAreaForTire;
                    table.Rows.Add(loadRow);
                    loadRow.AcceptChanges();
                }

            ctl.DataSource = table;
            formatGridColumns();
        }
    }
}
