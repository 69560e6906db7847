/*
 * Shows the controller's results table in a grid, converting the values to the selected units once
 * and formatting the numbers in scientific notation. It subscribes to the method helper, so
 * choosing another layered elastic implementation rebinds the grid. Conversion scales each row's
 * value columns by a multiplier picked from the parameter name and appends a unit label. It then
 * marks the table with an extended property, so later rebinds of the same table leave it as is.
 */
using System.Data;
using System.Windows.Forms;
using SMS04;
using SMS04AddIn.UI;
using SMS04AddIn.ORMapping;
using pcToolsCore;

namespace obvoVan
{
    internal class ResultsGridHelper : DataGridViewHelper<DetailedLEResultsController, DetailedLEResults>
    {

        private const string parameterNameColumnName = "Parameter";

        internal ResultsGridHelper(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent, LECalculationMethodHelper method) :
            base(controller, form.dgvResults, "Results", "Detailed LE Results", true, parent)
        {
            // Registers this helper for the method helper's change notifications, which arrive in
            // OnNotificationOfChange.
            method.RequestNotificationOnChange(this);
        }

        public override void Rebind()
        {
            // Must call base class right off the bat because it determines whether we're allowed to refresh this bound control object
            base.Rebind();
            var resultsTable = controller.Results;
            unitsAdjustResultsTable(resultsTable);
            ctl.DataSource = resultsTable;
            formatGridColumns();
        }

        private void unitsAdjustResultsTable(DataTable resultsTable)
        {
            // A null table is bound as is, which leaves the grid empty.
            if (resultsTable == null) return;
            var english = controller.DataContext.EnglishUnitsSelected;
            //Check if we've adjusted the units thus far
            if (resultsTable.ExtendedProperties.ContainsKey("UNITSCONVERTED")) return;
            foreach (DataRow r in resultsTable.Rows)
            {
                var parametername = r[parameterNameColumnName].ToString();
                var strUnits = "";
                double dMuliplier = 1.0;
                // Example in metric: "Displacement Z" with value 0.5 becomes "Displacement Z (mm)"
                // with 12.7. Strains and unlisted names keep multiplier 1 and get no suffix.
                switch (parametername.ToUpper())
                {
                    case "X COORD.":
                    case "Y COORD.":
                    case "Z COORD.":
                    case "DISPLACEMENT X":
                    case "DISPLACEMENT Y":
                    case "DISPLACEMENT Z":
                        strUnits = (english ? "in." : "mm");
                        dMuliplier = (english ? 1.0 : 25.4);
                        break;
                    case "STRESS X":
                    case "STRESS Y":
                    case "STRESS Z":
                    case "PRINC. STRESS 1":
                    case "PRINC. STRESS 2":
                    case "PRINC. STRESS 3":
                    case "OCT. NORMAL STRESS":
                    case "SHEAR STRESS XZ":
                    case "SHEAR STRESS YZ":
                    case "SHEAR STRESS XY":
                    case "MAX SHEAR STRESS":
                    case "OCT. SHEAR STRESS":
                        strUnits = (english ? "psi" : "MPa");
                        // The multiplier is the MPa value of 1 psi, so each value is scaled
                        // linearly.
                        dMuliplier = (english ? 1.0 : SMS04AddIn.ORMapping.Units.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch,pcPressureUnits.MegaPascal,1.0));
                        break;
                    case "STRAIN X":
                    case "STRAIN Y":
                    case "STRAIN Z":
                    case "PRINC. STRAIN 1":
                    case "PRINC. STRAIN 2":
                    case "PRINC. STRAIN 3":
                    case "SHEAR STRAIN XZ":
                    case "SHEAR STRAIN YZ":
                    case "SHEAR STRAIN XY":
                        //Dimensionless
                        break;
                }
                r.BeginEdit();
                foreach (DataColumn c in resultsTable.Columns)
                {
                    if (c.ColumnName == parameterNameColumnName)
                    {
                        if (!string.IsNullOrEmpty(strUnits))
                        {
                            parametername = parametername + " (" + strUnits + ")";
                            r[parameterNameColumnName] = parametername;
                        }
                    }
                    else
                    {
                        var dvalue = 0.0;
                        // Cells that do not parse as numbers are left unchanged.
                        if (double.TryParse(r[c.ColumnName].ToString(), out dvalue))
                        {
                            r[c.ColumnName] = dvalue * dMuliplier;
                        }
                    }
                }
                // Commits the converted values so the row holds no pending edits.
                r.AcceptChanges();
            }
            // The marker is added only after every row is converted.
            resultsTable.ExtendedProperties.Add("UNITSCONVERTED", true);
        }

        private void formatGridColumns()
        {
            var format = ctl.DefaultCellStyle.Clone();
            // Value columns show 4 decimals in exponent form, e.g. 12.7 as "1.2700E+001".
            format.Format = "E4";
            foreach (DataGridViewColumn c in ctl.Columns)
            {
                if (c.Name == parameterNameColumnName)
                {
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
                }
                else
                {
                    c.DefaultCellStyle = format;
                }
                // Sorting is turned off so the rows stay in the order of the results table.
                c.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            // Re-runs the full bind, which picks up whatever table the controller now returns.
            Rebind();
        }
    }
}
