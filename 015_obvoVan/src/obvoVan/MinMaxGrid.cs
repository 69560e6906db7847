using SMS04;
using SMS04.ApplicationAddIns;
using SMS04AddIn;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Data;
using System.Drawing;
using obvoVan.TrafficForms;

namespace obvoVan
{
    /// <summary>
    /// A C1FlexGrid that stores the values computed for Min-Max ACR/ACN.
    /// </summary>
    class MinMaxGrid : DataGridC1FlexGrid<ACNACRController,ACNACRCharts>
    {
        /// <summary>
        /// Constructor.  Just calls the DataGridControl constructor.
        /// </summary>
        /// <param name="controller">The ASC controller</param>
        /// <param name="form">The form holding the grid.</param>
        /// <param name="TooltipText"></param>
        /// <param name="UserVisibleErrorString"></param>
        /// <param name="StartsEnabled"></param>
        /// <param name="parent">The parent control. Should always be Boundto(this).</param>
        public MinMaxGrid(ACNACRController controller, 
                        ACNACRCharts form,
                        string TooltipText, 
                        string UserVisibleErrorString,
                        bool StartsEnabled, 
                        BindingBase parent)
            :base(controller,  
                    form.grdAircraftResults, 
                    TooltipText, 
                    UserVisibleErrorString, 
                    StartsEnabled, 
                    parent)
        {           
        }

        protected override bool AllowColumnVisibilityEdits
        {
            get { return false; }
        }

        /// <summary>
        /// Event handler for notification of a change in our display parent.
        /// </summary>
        /// <param name="ItemChanged">The item sending the notification.</param>
        protected override  void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // The steps run in order. The header layout is set first, then the table is rebuilt
            // from the controller's current result views and written below the headers.
            base.OnNotificationOfChange(ItemChanged);

            //initialize the UI
            updateUIStart();

            //fill the DataTable with values that need to be displayed
            DataTable aircraftMinMaxTable = fillAircraftMinMaxTable();

            //Show the data in the C1Flex Grid.
            updateUITable(aircraftMinMaxTable);
        }

        /// <summary>
        /// Helper method to generate the display table
        /// </summary>
        /// <returns>A DataTable that can be used for display. The table does not
        /// contain any computed data.</returns>
        private DataTable generateDisplayTable()
        {
            // The captions built here become the grid's third header row. The grid places the
            // columns by position, not by name.
            DataTable toReturn = new DataTable();
            // Generate a title that contains the units string
            string unitsCaption = (controller.EnglishUnitsSelected ? "(kips)" : "(tonnes)");

            if (controller.ACNMode)//ACN
            {
                // These three values bound the four rigid k categories, and the column captions
                // are built from them.
                double eT221 = 442;
                double eT202 = 221;
                double eT182 = 92;

                if (!controller.EnglishUnitsSelected)
                {
                    // Each rigid k boundary is scaled by .271 and rounded to a whole number for
                    // the metric header, so 442, 221 and 92 become 120, 60 and 25.
                    eT221 = Math.Round(eT221 * .271, 0);
                    eT202 = Math.Round(eT202 * .271, 0);
                    eT182 = Math.Round(eT182 * .271, 0);
                }

                // Columns are added in a fixed order: index 0 is the load, 1 to 4 are flexible A
                // to D and 5 to 8 are rigid A to D. fillAircraftMinMaxTable writes by these
                // positions.
                toReturn.Columns.Add("Load " + unitsCaption);
                toReturn.Columns.Add("A (CBR >= 13)");
                toReturn.Columns.Add("B (8 < CBR < 13)");
                toReturn.Columns.Add("C (4 < CBR <= 8)");
                toReturn.Columns.Add("D (CBR <= 4)");

                //For ACN, we need to do rigid too
                toReturn.Columns.Add(string.Format("A (K >= {0})", eT221));
                toReturn.Columns.Add(string.Format("B ({0} < K < {1})", eT202, eT221));
                toReturn.Columns.Add(string.Format("C ({0} < K <= {1})", eT182, eT202));
                toReturn.Columns.Add(string.Format("D (K <= {0})", eT182));
            }
            else// ACR, not ACN
            {
                // The same four E values label both the flexible and the rigid columns, rounded to
                // whole psi or MPa depending on the selected units.
                Pressure RigidCatA = new Pressure(29008, true);
                Pressure RigidCatB = new Pressure(17405, true);
                Pressure RigidCatC = new Pressure(11603, true);
                Pressure RigidCatD = new Pressure(7252, true);

                toReturn.Columns.Add("Load " + unitsCaption);
                toReturn.Columns.Add(string.Format("A (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatA.PSI : RigidCatA.MPa, 0)));
                toReturn.Columns.Add(string.Format("B (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatB.PSI : RigidCatB.MPa, 0)));
                toReturn.Columns.Add(string.Format("C (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatC.PSI : RigidCatC.MPa, 0)));
                toReturn.Columns.Add(string.Format("D (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatD.PSI : RigidCatD.MPa, 0)));

                toReturn.Columns.Add(string.Format("Rigid A (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatA.PSI : RigidCatA.MPa, 0)));
                toReturn.Columns.Add(string.Format("Rigid B (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatB.PSI : RigidCatB.MPa, 0)));
                toReturn.Columns.Add(string.Format("Rigid C (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatC.PSI : RigidCatC.MPa, 0)));
                toReturn.Columns.Add(string.Format("Rigid D (E={0})", Math.Round(controller.EnglishUnitsSelected ? RigidCatD.PSI : RigidCatD.MPa, 0)));
            }

            //Hidden column records whether we want the value to be bolded.
            toReturn.Columns.Add("SYS_IsMaxLoad", typeof(bool));

            return toReturn;
        }

        /// <summary>
        /// Helper method to fill the data table with output values.
        /// </summary>
        /// <returns>A DataTable that can be used for display.</returns>
        private DataTable fillAircraftMinMaxTable()
        {
            //Display table
            DataTable toReturn = generateDisplayTable();

             //Flexible and rigid tables are required for display
            DataView FlexibleTable = controller.FlexibleResultView;
            DataView RigidTable = controller.RigidResultView;

            //Fill the display table
            double MaxLoad = controller.EnglishUnitsSelected ? controller.SelectedVehicle.MaximumLoadValue.Kips : controller.SelectedVehicle.MaximumLoadValue.Tonnes;

            //Flexible grid
            foreach (DataRowView row in FlexibleTable)
            {
                DataRow newRow = toReturn.NewRow();

                // The load is parsed from its text form, so a value in LoadVal that does not parse
                // throws here.
                double loadCol = double.Parse(row["LoadVal"].ToString());
                
                // Both loads are rounded to one decimal before they are compared, so a load that
                // matches the maximum only at display precision is still marked bold.
                newRow["SYS_IsMaxLoad"] = (Math.Round(loadCol, 1) == Math.Round(MaxLoad, 1));

                // The load is stored as text with one decimal place, for example 123.45 is shown
                // as "123.5".
                newRow[0] = loadCol.ToString("F1");
                newRow[1] = row["CategoryAValue"];
                newRow[2] = row["CategoryBValue"];
                newRow[3] = row["CategoryCValue"];
                newRow[4] = row["CategoryDValue"];
                toReturn.Rows.Add(newRow);
            }

            //Rigid grid
            int accessRow = 0;
            // The rigid rows are paired with the flexible rows by position. This assumes both
            // views list the same loads in the same order, and a rigid view with more rows than
            // the flexible view throws here.
            foreach (DataRowView row in RigidTable)
            {
                DataRow formRow = toReturn.Rows[accessRow++];

                formRow.BeginEdit();
                formRow[5] = row["CategoryAValue"];
                formRow[6] = row["CategoryBValue"];
                formRow[7] = row["CategoryCValue"];
                formRow[8] = row["CategoryDValue"];
                // AcceptChanges ends the edit opened by BeginEdit and commits the values to the
                // table.
                formRow.AcceptChanges();
            }

            return toReturn;
        }

        /// <summary>
        /// Helper method to update the UI with the calculated table.
        /// </summary>
        /// <param name="data">The DataTable to be shown.</param>
        private void updateUITable(DataTable data)
        {
            // The first three rows are the fixed headers: the title, the subgrade group captions
            // and the column captions. Data starts at row 3.
            ctl.Rows.Count = 3 + data.Rows.Count;

            //Load the data
            int aC = 0;

            //Headers.            
            foreach (DataColumn col in data.Columns)
            {
                // The hidden bold flag gets no grid column, so aC counts only the visible columns
                // and lines up with grid columns 0 to 8.
                if (col.ColumnName != "SYS_IsMaxLoad")
                {
                    C1.Win.C1FlexGrid.CellRange rng = ctl.GetCellRange(2, aC);
                    rng.Data = col.Caption;
                    aC++;
                }
            }

            //This is the cell style we will use if the stored data had SYS_IsMaxLoad true.
            C1.Win.C1FlexGrid.CellStyle bStyle = ctl.Styles.Add("boldEntryStyle");
            // The bold style copies the font family and size of cell (0, 0), so bold rows differ
            // from the other rows only in weight.
            C1.Win.C1FlexGrid.CellStyle normalStyle = ctl.GetCellStyleDisplay(0, 0);
            bStyle.Font = new Font(normalStyle.Font.FontFamily, normalStyle.Font.Size, FontStyle.Bold);

            //Now we need to put everything in for real.
            aC = 0;
            int rC = 3;
            foreach (DataRow row in data.Rows)
            {
                //Should be bold?
                bool b = AllowNull.BooleanValue(row["SYS_IsMaxLoad"]);

                //If so, apply the style as we store each value.
                foreach (DataColumn col in data.Columns)
                {
                    if (col.ColumnName != "SYS_IsMaxLoad")
                    {
                        //For the values
                        C1.Win.C1FlexGrid.CellRange rng = ctl.GetCellRange(rC, aC);

                        rng.Data = row[col].ToString();
                        // Only rows flagged as the maximum load get the bold style. Other cells
                        // keep whatever style they already have.
                        if (b)
                        {
                            rng.Style = bStyle;
                        }

                        aC++;
                    }
                }

                //Next row of the grid
                aC = 0;
                rC++;
            }
        }

        /// <summary>
        ///  Helper method to initialize the grid to the correct format.
        /// </summary>
        private void updateUIStart()
        {
            //Set grid flags
            ctl.Cols.Fixed = 0;
            // The grid is reset to just the three header rows. Rows 0 and 1 allow merging so the
            // title and the group captions can span several columns.
            ctl.Rows.Fixed = 3;
            ctl.Rows.Count = 3;
            ctl.Rows[0].AllowMerging = true;
            ctl.Rows[1].AllowMerging = true;

            //Heading info
            C1.Win.C1FlexGrid.CellRange title = ctl.GetCellRange(0, 0, 0, 8);
            title.Data = controller.SelectedVehicle.Name;
            title.StyleDisplay.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter;

            // Columns 1 to 4 hold the flexible categories and columns 5 to 8 hold the rigid ones,
            // matching the column order in generateDisplayTable.
            C1.Win.C1FlexGrid.CellRange subGradeFlexible = ctl.GetCellRange(1, 1, 1, 4);
            string subGradeFlexibleUnit = controller.EnglishUnitsSelected ? "psi" : "MPa";

            if (controller.ACNMode)
            {
                //ACN
                subGradeFlexible.Data = "ACN Value for Flexible Subgrade Category (CBR, %)";
            }
            else
            {
                //ACR
                subGradeFlexible.Data = "ACR Value for Flexible Subgrade Category (E, " + subGradeFlexibleUnit + ")";
            }
            
            C1.Win.C1FlexGrid.CellRange subGradeRigid = ctl.GetCellRange(1, 5, 1, 8);
            string subGradeRigidUnit = controller.EnglishUnitsSelected ? "pci" : "MN/m^3";

            if (controller.ACNMode)
            {
                //ACN
                subGradeRigid.Data = "ACN Value for Rigid Subgrade Category (k, " + subGradeRigidUnit + ")";
            }
            else
            {
                //ACR
                subGradeRigid.Data = "ACR Value for Rigid Subgrade Category (E, " + subGradeFlexibleUnit + ")";
            }            

            //Stating that we are calculating
            C1.Win.C1FlexGrid.CellRange calculating = ctl.GetCellRange(2, 0);
            // This placeholder sits in the caption row and is overwritten when updateUITable
            // writes the column captions.
            calculating.Data = "Calculating...";
        }
    }
}
