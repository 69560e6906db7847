/*
 * Drives the results grid of the LEEP/APE evaluation form. At construction it styles and sizes the
 * named columns. On each change notification it rebinds through controller.SetResultsDatasource
 * and shows or hides columns from the selected layer set's flags. After every bind, each row's
 * ACN/PCN ratio becomes a Red, Amber or Green rating cell, and overlay cells holding 9999 or
 * 253975 are greyed out. The vehicle list helper passed as parent gates binding and row reporting,
 * and the selected row is reported back to the controller as a result index.
 */
using pc07.UI.Common;
using pcToolsCore;
using SMS04;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace peldeNia
{
    public class LEEP_or_APEgrid_Results : LEEPorAPEorDCPLayersGridHelper<EvaluationLEEP_APE_ControllerBase, Form>
    {
        /// <summary>
        /// Vehicle list helper; binding and row-selection reporting both require its SelectedItem
        /// to be non-null.
        /// </summary>
        private readonly LEEP_APElstVehiclesHelper _parent;

        /// <summary>
        /// These three texts serve both as the joined column-header tooltip and as the single
        /// tooltip set on each rating cell.
        /// </summary>
        private readonly string ACNPCNRedTooltip = "RED: ACN/PCN > 1.4, then No aircraft operations allowed except for emergencies.";
        private readonly string ACNPCNAmberTooltip = "AMBER: 1.1 < ACN / PCN ≤ 1.4, then Aircraft operations should be limited to 10 passes and the pavement inspected after each pass.";
        private readonly string ACNPCNGreenTooltip = "GREEN: ACN / PCN ≤ 1.1, then Full aircraft operations as long as ACN/PCN and the load of the incoming aircraft < allowable load that the PCN is based upon.";

        public LEEP_or_APEgrid_Results(EvaluationLEEP_APE_ControllerBase controller, DataGridView ctl, string ToolTipText, LEEP_APElstVehiclesHelper parent) :
            base(controller, ctl, ToolTipText, "ResultsGridErrortext", parent, null, null, null, null, null, null)
        {
            _parent = parent;
            // Column setup runs in the constructor, so the grid must already contain every column
            // named in GridInitialization.
            GridInitialization();
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = ((controller.SelectedLayerset?.SYS_Dirty == false));
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // Binding needs a selected layer set that is not dirty and a selected vehicle; if any
            // of these is missing, the grid is emptied instead.
            if (controller.SelectedLayerset != null && !controller.SelectedLayerset.SYS_Dirty && _parent.SelectedItem != null)
            {
                base.OnNotificationOfChange(ItemChanged);
                // AdjustColumnsForLayerset runs after each rebind, so column visibility and
                // headers always follow the current layer set's flags.
                controller.SetResultsDatasource(base.ctl, Form);
                AdjustColumnsForLayerset();            
            }
            else
            {
                ctl.DataSource = null;
            }
        }


        private void GridInitialization()
        {
            // Rating columns get white bold text on a background colour that setOneACNPCNCell sets
            // per cell.
            ctl.Columns["ACNPCNRating"].DefaultCellStyle.ForeColor = Color.White;
            ctl.Columns["ACNPCNRating"].DefaultCellStyle.Font = new Font(ctl.Font.FontFamily, ctl.Font.Size + 2, FontStyle.Bold);
            ctl.Columns["ACNPCNRating"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            ctl.Columns["ACNPCNRating"].ToolTipText = ACNPCNRedTooltip + "\n" + ACNPCNAmberTooltip + "\n" + ACNPCNGreenTooltip;

            ctl.Columns["MissionACNPCNRating"].DefaultCellStyle.ForeColor = Color.White;
            ctl.Columns["MissionACNPCNRating"].DefaultCellStyle.Font = new Font(ctl.Font.FontFamily, ctl.Font.Size + 2, FontStyle.Bold);
            ctl.Columns["MissionACNPCNRating"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            ctl.Columns["MissionACNPCNRating"].ToolTipText = ACNPCNRedTooltip + "\n" + ACNPCNAmberTooltip + "\n" + ACNPCNGreenTooltip;

            // set up sizes of columns
            if (ctl.Columns.Contains("type"))
            {
                DataGridViewColumn typeColumn = ctl.Columns["type"];
                typeColumn.Width = 120;
                typeColumn.Frozen = true;  // for some reason this extra width stuff was needed to make all the column names visible
            }

            DataGridViewColumn evalLoadColumn = ctl.Columns["EvaluationLoad"];
            evalLoadColumn.Width = 90;
            evalLoadColumn.Frozen = true;  // for some reason this extra width stuff was needed to make all the column names visible

            DataGridViewColumn evalPassesColumn = ctl.Columns["EvaluationPasses"];
            evalPassesColumn.Width = 90;  // for some reason this extra width stuff was needed to make all the column names visible;
            evalPassesColumn.Frozen = true;

            // Widths are in pixels.
            ctl.Columns["AGL"].Width = 100;
            ctl.Columns["AllowablePasses"].Width = 100;
            ctl.Columns["ACN"].Width = 45;
            ctl.Columns["PCN"].Width = 45;
            ctl.Columns["PCNString"].Width = 90;
            ctl.Columns["ACNPCN"].Width = 70;
            ctl.Columns["ACNPCNRating"].Width = 120;
            ctl.Columns["MissionACNPCNRating"].Width = 120;
            ctl.Columns["MissionACNPCN"].Width = 70;
            ctl.Columns["AC_Overlay"].Width = 90;
            ctl.Columns["PCC_Unbonded_Overlay"].Width = 110;
            ctl.Columns["PCC_Partially_Bonded_Overlay"].Width = 100;
            ctl.Columns["PCC_Fully_Bonded_Overlay"].Width = 100;

            // Load and overlay headers take their unit text from DataContext.UnitsText.
            ChangeResultsHeaderUnitsText();
        }
        public void AdjustColumnsForLayerset()
        {

            if (controller.SelectedLayerset == null)
            {
                return;
            }
            // Example: a rigid layer set with CalculateOverlays shows all four overlay columns; a
            // flexible one shows only AC_Overlay; one that is neither rigid nor flexible hides the
            // overlay columns and every ACN/PCN column.
            bool CalculateOverlays = controller.SelectedLayerset.CalculateOverlays;
            bool IsRigid = controller.SelectedLayerset.IsRigid;
            bool HasPavement = controller.SelectedLayerset.IsRigid || controller.SelectedLayerset.IsFlexible;
            bool showPCCOverlays = CalculateOverlays && IsRigid;
            bool showAC_Overlays = CalculateOverlays && HasPavement;
            bool showTypeColumn = controller.SelectedLayerset.FDR.AnalysisShouldConsiderFrost && HasPavement;
            // ACN/PCN apply to airfields, not to roadways and parking
            bool showPassToFailColumns = controller.SelectedLayerset.FDR.SYS_FDRUseCategory != IFeatureDataRecord.PavementUseCategories.Roadway_Parking ;

            ctl.Columns["PCC_Unbonded_Overlay"].Visible = showPCCOverlays;
            ctl.Columns["PCC_Partially_Bonded_Overlay"].Visible = showPCCOverlays;
            ctl.Columns["PCC_Fully_Bonded_Overlay"].Visible = showPCCOverlays;
            ctl.Columns["AC_Overlay"].Visible = showAC_Overlays;
            // Roadway/parking use hides every ACN/PCN column, whatever the pavement type.
            if (showPassToFailColumns)
            {
                ctl.Columns["ACN"].Visible = HasPavement;
                ctl.Columns["PCN"].Visible = HasPavement;
                ctl.Columns["PCNString"].Visible = HasPavement;
                ctl.Columns["ACNPCN"].Visible = HasPavement;
                // Mission columns also need UseMissionAircraft on the layer set.
                ctl.Columns["MissionACNPCN"].Visible = HasPavement && controller.SelectedLayerset.UseMissionAircraft;
                ctl.Columns["MissionACNPCNRating"].Visible = HasPavement && controller.SelectedLayerset.UseMissionAircraft;
                ctl.Columns["ACNPCNRating"].Visible = HasPavement;
            }
            else
            {
                ctl.Columns["ACN"].Visible = false;
                ctl.Columns["PCN"].Visible = false;
                ctl.Columns["PCNString"].Visible = false;
                ctl.Columns["ACNPCN"].Visible = false;
                ctl.Columns["MissionACNPCN"].Visible = false;
                ctl.Columns["ACNPCNRating"].Visible = false;
                ctl.Columns["MissionACNPCNRating"].Visible = false;
            }
            // The type column is shown only when the FDR considers frost and there is rigid or
            // flexible pavement.
            ctl.Columns["type"].Visible = showTypeColumn;

            ctl.Columns["type"].HeaderText = "Analysis Period";
            string l = controller.DataContext.UnitsText.Load;
            bool isGA_Taxiway;
            // Exact string match on UID_TrafficArea; either of the two ids sets the flag.
            if ((controller.SelectedLayerset.FDR.UID_TrafficArea == "0-A-RunwayEndsPrimaryTaxiways")||(controller.SelectedLayerset.FDR.UID_TrafficArea == "1-B-ParkingAreasAprons"))
            {
                isGA_Taxiway = true;
            }
            else
            {
                isGA_Taxiway=false;
            }
            // load reduction of 25%
            if (HasPavement & isGA_Taxiway & controller.SelectedLayerset.FDR.PCI <=40)
            {
                // Only header text changes here. On a matching traffic area with pavement, PCI 40
                // gets these headers and PCI 41 gets the plain ones.
                ctl.Columns["AGL"].HeaderText = "AGL (" + l + ") Includes 25% Load Reduction";
                ctl.Columns["AllowablePasses"].HeaderText = "Allowable Passes Includes 25% Gross Weight Increase";
            }
            else 
            {
                ctl.Columns["AGL"].HeaderText = "AGL (" + l + ")";
                ctl.Columns["AllowablePasses"].HeaderText = "Allowable Passes";
            }
            // Reapplies unit text for the load and overlay headers, which also sets the overlay
            // number format.
            ChangeResultsHeaderUnitsText();
        }



        protected override void OnDataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            // Rating colours and greyed cells are per-cell styles, so they are set again after
            // every bind.
            SetCells();
        }
        private void setOverlayColumnHeaderAndFormat(string columnName, string overlayName, string unitsText)
        {
            DataGridViewColumn column = ctl.Columns[columnName];
            column.HeaderText = overlayName + " (" + unitsText + ")";
            // English units show one decimal and others none; a value of 3.46 shows as "3.5" or
            // "3".
            column.DefaultCellStyle.Format = controller.DataContext.EnglishUnitsSelected ? "N1" : "N0";
        }

        private void ChangeResultsHeaderUnitsText()
        {
            string unitsText = controller.DataContext.UnitsText.Load;

            ctl.Columns["EvaluationLoad"].HeaderText = "Evaluation Load (" + unitsText + ")";

            unitsText = controller.DataContext.UnitsText.ACCPCC;

            setOverlayColumnHeaderAndFormat("AC_Overlay", "AC Overlay", unitsText);
            setOverlayColumnHeaderAndFormat("PCC_Unbonded_Overlay", "PCC Nonbonded", unitsText);
            setOverlayColumnHeaderAndFormat("PCC_Partially_Bonded_Overlay", "PCC Partially Bonded", unitsText);
            setOverlayColumnHeaderAndFormat("PCC_Fully_Bonded_Overlay", "PCC Fully Bonded", unitsText);
        }



        private void SetCells()
        {            
            // Each row handles both ratio/rating pairs and all four overlay columns; columns
            // absent from the grid are skipped by the Contains checks inside.
            foreach (DataGridViewRow row in ctl.Rows)
            {
                setOneACNPCNCell(row, "ACNPCN", "ACNPCNRating");
                setOneACNPCNCell(row, "MissionACNPCN", "MissionACNPCNRating");

                setOneFrostValueCell(row, "AC_Overlay");
                setOneFrostValueCell(row, "PCC_Unbonded_Overlay");
                setOneFrostValueCell(row, "PCC_Partially_Bonded_Overlay");
                setOneFrostValueCell(row, "PCC_Fully_Bonded_Overlay");
            }
        }

        private void setOneFrostValueCell(DataGridViewRow row, string OverlayColumnName)
        {

            // Guards against a missing grid, a missing column collection or a missing row before
            // any cell is read.
            if (ctl == null || ctl.Columns == null || row == null)
            {
                return;
            }
            try
            {
                if (ctl.Columns.Contains(OverlayColumnName))
                {
                    // make pass to fail lighter
                    DataGridViewCell cellPassesToFail = row.Cells[OverlayColumnName];

                    // The value is cast straight to double; a null or non-double value throws, and
                    // the catch leaves the cell unstyled. A cell holding 9999 or 253975 gets
                    // matching fore and back colours, so its number blends into the background
                    // unless the cell is selected.
                    if ((double)cellPassesToFail.Value == 9999 || (double)cellPassesToFail.Value == 253975)
                    {
                        // A new style object for each cell replaces that cell's style instead of
                        // changing one that other cells share.
                        DataGridViewCellStyle styleLight = new DataGridViewCellStyle();
                        styleLight.BackColor = SystemColors.ControlLight;
                        styleLight.ForeColor = SystemColors.ControlLight;
                        styleLight.SelectionForeColor = SystemColors.Highlight;
                        cellPassesToFail.Style = styleLight;
                    }        
                }
            }
            catch (Exception)
            {
                // don't care
            }
        }

        private void setOneACNPCNCell(DataGridViewRow row, string acnOverPCNColumnName, string acnOverPCNRatingColumnName)
        {
            try
            {
                if (ctl.Columns.Contains(acnOverPCNColumnName) && ctl.Columns.Contains(acnOverPCNRatingColumnName))
                {

                    DataGridViewCell cellACNPCNRating = row.Cells[acnOverPCNRatingColumnName];
                    DataGridViewCell cellACNPCN = row.Cells[acnOverPCNColumnName];

                    // The ratio is parsed from its string form; a null or unparseable value leaves
                    // the rating cell as it was.
                    if (cellACNPCNRating != null && cellACNPCN != null && cellACNPCN.Value != null && double.TryParse(cellACNPCN.Value.ToString(), out double value))
                    {

                        // Each boundary falls in the lower band: 1.5 gives Red, 1.4 gives Amber,
                        // 1.2 gives Amber, 1.1 gives Green.
                        if (value > 1.4)
                        {
                            cellACNPCNRating.Style.BackColor = Color.Red;
                            cellACNPCNRating.Value = "Red";
                            cellACNPCNRating.ToolTipText = ACNPCNRedTooltip;

                        }
                        else if (value > 1.1)
                        {
                            // Amber is built from RGB (255, 191, 0) because it is not used as a
                            // named colour here.
                            cellACNPCNRating.Style.BackColor = Color.FromArgb(255, 191, 0);
                            cellACNPCNRating.Value = "Amber";
                            cellACNPCNRating.ToolTipText = ACNPCNAmberTooltip;
                        }
                        else
                        {
                            cellACNPCNRating.Style.BackColor = Color.Green;
                            cellACNPCNRating.Value = "Green";
                            cellACNPCNRating.ToolTipText = ACNPCNGreenTooltip;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // don't care
            }
        }

        protected override void OnSelectionChanged(object sender, EventArgs e)
        {
            base.OnSelectionChanged(sender, e);
            ILayerSet lyrSet = controller.SelectedLayerset;
            // Uses the same gating as binding, plus a current row with a non-negative index.
            if ((lyrSet != null) && (!lyrSet.SYS_Dirty) && (_parent.SelectedItem != null)
                && (ctl.CurrentRow != null) && ctl.CurrentRow.Index >= 0)
            {
                // frost analyses show two rows per result
                var adjustedResourceIndex = (lyrSet.IsRigid || lyrSet.IsFlexible) && lyrSet.FDR.AnalysisShouldConsiderFrost && controller.Project.EvidenceOfFrost ? 
                    ctl.CurrentRow.Index / 2 : ctl.CurrentRow.Index;
                // Example: with frost rows doubled, rows 4 and 5 both map to result 2 through
                // integer division; without frost, row 5 maps to result 5.
                controller.OnSelectedResultChanged(adjustedResourceIndex);
            }
        }

    }
}
