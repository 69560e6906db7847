/*
 * Forms the shared base for the traffic form's vehicle grids, built on a C1 FlexGrid. It finds
 * columns by fixed data names and returns their indexes, or -1 when the grid or the column is
 * absent. It also provides steps for building a grid from scratch: clear it, add header rows while
 * it is still completely empty, then add named columns with one or two header captions. The
 * column-index properties look the name up on every access, so they stay correct after columns are
 * added, removed or reordered.
 */
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Linq;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;
using Button = System.Windows.Forms.Button;


namespace obvoVan
{
    internal class VehicleGridHelperBase : SMS04AddIn.UI.DataGridC1FlexGrid<TrafficController, TrafficForm>
    {
        protected const string CONTROLLING_COLUMN_NAME = "Controlling";
        protected const string TRAFFIC_COLUMN_NAME = "UID_TRFCUniqueID";
        protected const string VEHICLE_COLUMN_NAME = "UID_Vehicle";
        protected const string LOAD_COLUMN_NAME = "uLoad";
        protected const string LOAD_CD_COLUMN_NAME = "uLoad_CD";
        protected const string TOTAL_PASSES_COLUMN_NAME ="TotalPasses";
        protected const string TOTAL_PASSES_D_COLUMN_NAME ="Passes_D";
        protected const string EQUIVALENT_PASSES_COLUMN_NAME ="EquivalentPasses";
        
        /// <summary>
        /// The Create and Delete buttons are passed through to the base. The other button slots are
        /// given null.
        /// </summary>
        internal VehicleGridHelperBase(TrafficController Controller, C1.Win.C1FlexGrid.C1FlexGrid ctl, string ToolTipText, BindingBase Parent, Button Create, Button Delete) 
            : base(Controller, ctl, ToolTipText, "Traffic Form", true, Parent, Create, null, null, Delete, null, null) {
        }
        /// <summary>
        /// Returns -1, rather than throwing, when there is no grid control or no column with that
        /// name. Callers must check for -1 before indexing.
        /// </summary>
        private int colIdxFromName(string columnName)
        {
            if (ctl == null) return -1;
            if (ctl.Cols.Contains(columnName))
            {
                return ctl.Cols[columnName].SafeIndex;
            }
            return -1;
        }
        protected int controllingColIdx { get { return colIdxFromName(CONTROLLING_COLUMN_NAME); } }
        protected int trafficColIdx { get { return colIdxFromName(TRAFFIC_COLUMN_NAME); } }
        protected int vehicleColIdx { get { return colIdxFromName(VEHICLE_COLUMN_NAME); } }
        protected int loadColIdx { get { return colIdxFromName(LOAD_COLUMN_NAME); } }
        protected int loadCDColIdx { get { return colIdxFromName(LOAD_CD_COLUMN_NAME); } }
        protected int totalPassesColIdx { get { return colIdxFromName(TOTAL_PASSES_COLUMN_NAME); } }
        protected int totalPassesDColIdx { get { return colIdxFromName(TOTAL_PASSES_D_COLUMN_NAME); } }
        protected int equivalentPassesColIdx { get { return colIdxFromName(EQUIVALENT_PASSES_COLUMN_NAME); } }

        /// <summary>
        /// Left empty so that a change of the binding's current item does nothing for these grids.
        /// </summary>
        protected override void OnBindingCurrentChanged(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// True only when there are no rows and no columns at all. A grid with columns but no rows
        /// does not count as empty.
        /// </summary>
        internal bool GridIsEmpty()
        {
            bool retVal = false;
            if (ctl.Rows.Count == 0 && ctl.Cols.Count == 0)
            {
                retVal = true;
            }
            return retVal;
        }
        /// <summary>
        /// Removes every row and column, then clears remaining content, styles and data. Afterwards
        /// GridIsEmpty returns true.
        /// </summary>
        internal void ClearGrid()
        {
            ctl.Rows.Count = 0;
            ctl.Cols.Count = 0;
            ctl.Clear(C1.Win.C1FlexGrid.ClearFlags.All);
        }
        /// <summary>
        /// Does nothing unless the grid is completely empty. It must therefore be called after
        /// ClearGrid and before any AddGridColumn, otherwise the header rows are silently skipped.
        /// The added rows become fixed header rows, and only row 0 gets the merge flag.
        /// </summary>
        internal void HeaderRows(int HeaderRowCount, bool Merge)
        {
            if (GridIsEmpty())  // To prevent user from re-creating
            {
                ctl.Rows.Add(HeaderRowCount);
                ctl.Rows.Fixed = HeaderRowCount;
                ctl.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill;       // Text spill to empty cells
                ctl.Rows[0].AllowMerging = Merge;  // Merge the rows
            }
        }
        /// <summary>
        /// Format "N0" adds thousands separators and rounds to whole numbers, so 12345.6 is shown
        /// as "12,346" in an English culture.
        /// </summary>
        internal C1.Win.C1FlexGrid.Column AddGridColumn(string DataPropertyName, string HeaderText, bool allowEdit, bool numberNeedsCommas = false)
        {
            C1.Win.C1FlexGrid.Column col = ctl.Cols.Add();
            col.Name = DataPropertyName;
            col.Caption = HeaderText;
            col.AllowEditing = allowEdit;
            if (numberNeedsCommas)
            {
                col.Format = "N0";
            }
            return col;
        }
        /// <summary>
        /// Writes the second caption into row 1 of the new column. The grid therefore needs at
        /// least two rows, for example from HeaderRows(2, ...), before this overload is called.
        /// </summary>
        internal C1.Win.C1FlexGrid.Column AddGridColumn(string DataPropertyName, string HeaderText1, string HeaderText2, bool allowEdit, bool numberNeedsCommas = false)
        {
            C1.Win.C1FlexGrid.Column col = ctl.Cols.Add();
            col.Name = DataPropertyName;
            col.Caption = HeaderText1;
            ctl[1, col.Index] = HeaderText2;
            col.AllowEditing = allowEdit;
            if (numberNeedsCommas)
            {
                col.Format = "N0";
            }
            return col;
        }
    }

}
