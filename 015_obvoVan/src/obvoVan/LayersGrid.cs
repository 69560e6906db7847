/*
 * Lists the layers of the controller's layer model in a read-only grid and skips geotextile
 * layers. Every Rebind builds a new all-string table whose cells are already formatted for the
 * current units, leaving zero or negative values blank. It binds that table, then locks the
 * columns and sets their headers. PCCP and PCCRC layers show N/A for bond, and every other layer
 * maps its bond value to one of three labels.
 */
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using SMS04;
using SMS04.DW.User;
using SMS04AddIn.UI;
using System.Data;
using System.Windows.Forms;

namespace obvoVan
{
    class LayersGrid : DataGridViewHelper<DetailedLEResultsController, DetailedLEResults>
    {
        private const string layerTypeColumnName = "LayerType";
        private const string thicknessColumnName = "Thickness";
        private const string modulusColumnName = "Modulus";
        private const string poissonsRatioColumnName = "PoissonsRatio";
        private const string bondColumnName = "Bond";

        internal LayersGrid(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent) :
            base(controller, form.dgvLayers, "Layers", DetailedLEResultsController.ErrorString, true, parent)
        {
        }

        public override void Rebind()
        {
            // Called when the user first activates the form, after the form changes focus to a different form and back,
            // and after a run is completed.

            base.Rebind();

            // A fresh table is built on each call, so the headers and read-only flags below are
            // reapplied after every binding.
            DataTable table = new DataTable("Layers");

            table.Columns.Add(layerTypeColumnName, typeof(string));
            table.Columns.Add(thicknessColumnName, typeof(string));
            table.Columns.Add(modulusColumnName, typeof(string));
            table.Columns.Add(poissonsRatioColumnName, typeof(string));
            table.Columns.Add(bondColumnName, typeof(string));

            // The if statement is the loop body, so a geotextile layer gets no row at all.
            foreach (ILayer aLayer in controller.LayerModel.OrderedLayers)
                if(!LayerTypes.IsGeotextile(aLayer.LayerTypeID))
            {
                DataRow row = table.NewRow();
                row.BeginEdit();
                row[layerTypeColumnName] = aLayer.LayerType.Name;
                // English thickness uses two decimals and metric uses one, so 6 shows as 6.00 and
                // 152.4 as 152.4; a thickness of 0 stays blank.
                row[thicknessColumnName] = aLayer.uThickness > 0 ? aLayer.uThickness.ToString(controller.EnglishUnitsSelected ? "N2" : "N1") : "";
                // Modulus is grouped by culture, so 500000 psi shows as 500,000 in English units;
                // metric values keep two decimals.
                row[modulusColumnName] = aLayer.uModulus > 0 ? aLayer.uModulus.ToString(controller.EnglishUnitsSelected ? "N0" : "N2") : "";
                row[poissonsRatioColumnName] = aLayer.PoissonsRatio > 0 ? aLayer.PoissonsRatio.ToString("F2") : "";

                if (aLayer.LayerTypeID == LayerTypes.TypeIDs.PCCP || aLayer.LayerTypeID == LayerTypes.TypeIDs.PCCRC)
                    row[bondColumnName] = "N/A";
                else
                {
                    // In design mode every layer must be an IDesignLayer, or the cast throws.
                    double aBond = controller.IsDesign ? ((IDesignLayer)aLayer).Bond : aLayer.Bond;
                    // A bond of 1 or more reads Fully Bonded and exactly 0 reads Unbonded;
                    // anything else, such as 0.5 or a negative value, reads Partially Bonded.
                    if (aBond >= 1)
                        row[bondColumnName] = "Fully Bonded";
                    else if (aBond == 0)
                        row[bondColumnName] = "Unbonded";
                    else
                        row[bondColumnName] = "Partially Bonded";
                }

                table.Rows.Add(row);
                row.AcceptChanges();
            }

            ctl.DataSource = table;

            // make sure the grid table columns are read-only, else the user can edit cells, which has no purpose (and no effect on results)
            foreach (DataGridViewColumn aColumn in ctl.Columns)
                aColumn.ReadOnly = true;

            // Looking up columns by the constant names relies on the grid creating its columns
            // from the bound table's column names.
            if (controller.DataContext.EnglishUnitsSelected)
            {
                ctl.Columns[thicknessColumnName].HeaderText = "Thickness (in.)";
                ctl.Columns[modulusColumnName].HeaderText = "Modulus (psi)";
            }
            else
            {
                ctl.Columns[thicknessColumnName].HeaderText = "Thickness (mm)";
                ctl.Columns[modulusColumnName].HeaderText = "Modulus (MPa)";
            }
            ctl.Columns[poissonsRatioColumnName].HeaderText = "Poisson's Ratio";
        }
    }
}
