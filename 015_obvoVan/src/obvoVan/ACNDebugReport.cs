/*
 * Writes a spreadsheet that compares two sets of ACN values for every aircraft in the data
 * context: those from the controller's debug tables and those from its Fortran routines, for
 * flexible and rigid pavements and subgrade categories A to D. For each aircraft it makes that
 * vehicle the controller's selected vehicle, writes a three-row heading block, then one row per
 * load, and leaves a blank row before the next aircraft. Selection is a side effect on the shared
 * controller, so the earlier selection is restored before the columns are sized and the save
 * dialog is shown.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using C1.C1Excel;
using System.Drawing;
using pcToolsCore;
using pc07.DS;

namespace obvoVan
{
    class ACNDebugReport : SMS04ExcelReport
    {
        /// <summary>
        /// Supplies the selection state and both sets of ACN results. Its selected vehicle changes
        /// while the report runs.
        /// </summary>
        private ACNACRController _controller;
        /// <summary>
        /// Source of the full vehicle list, not only the vehicle chosen in the UI.
        /// </summary>
        private IAmDaldaraDataContext _dataContext;

        internal ACNDebugReport(ACNACRController controller, IAmDaldaraDataContext dataContext) : base(controller, 42, 2)
        {
            _controller = controller;
            _dataContext = dataContext;
        }
        /// <summary>
        /// Create the report spreadsheet
        /// </summary>
        internal void GenerateReport()
        {
            SheetAdd("ACN Results", "");
            int currentRow = 0;
            // Captured before the loop so the user's selection can be put back afterwards. An
            // empty ID means nothing was selected, and then nothing is restored.
            string selectedVehicleID = _controller.SelectedVehicle?.UniqueID ?? "";

            var subgrades = new List<string>() { "A", "B", "C", "D" };

            var headingStyle = new XLStyle(XLBook);
            headingStyle.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Center;
            headingStyle.BorderLeft =
            headingStyle.BorderRight =
            headingStyle.BorderTop =
            headingStyle.BorderBottom = XLLineStyleEnum.Thin;
            headingStyle.WordWrap = true;

            // Same borders, centring and wrapping as the headings, plus the bold font set below.
            // It highlights the row at the vehicle's maximum load.
            var styleBoldStyle = headingStyle.Clone();

            using (Font boldFont = new Font(headingStyle.Font, FontStyle.Bold))
            {
                styleBoldStyle.Font = boldFont;

                var myInterest = _dataContext.Vehicles.Dictionary();
                var myCount = myInterest.Count;
                // Sorting by name gives a fixed vehicle order in the sheet. Entries that are not
                // aircraft are skipped below.
                foreach (var aKeyPair in myInterest.OrderBy(p => p.Value.Name))
                {
                    var vehicleUniqueID = aKeyPair.Key;
                    var aVehicle = aKeyPair.Value;

                    if (aVehicle.IsAircraft)
                    {
                        // calculateACNsForDebug takes no vehicle argument, so it relies on this
                        // selection being made first.
                        _controller.SetSelectedVehicle(vehicleUniqueID);
                        // Each vehicle's block is laid out as follows: the name spans columns
                        // 0–17, "Flexible" spans 1–8, "Rigid" spans 10–17, and column 9 stays
                        // empty as a separator.
                        MergedCellRangeOnCurrentSheet(currentRow, currentRow, 0, 17, headingStyle, aVehicle.Name);
                        currentRow += 1;
                        MergedCellRangeOnCurrentSheet(currentRow, currentRow, 1, 8, headingStyle, "Flexible");
                        MergedCellRangeOnCurrentSheet(currentRow, currentRow, 10, 17, headingStyle, "Rigid");
                        currentRow += 1;
                        SetCellValueOnCurrentSheet(currentRow, 0, "Load (lbs)", headingStyle);
                        var subGradeStartColumns = new List<int>();
                        subGradeStartColumns.Add(1);
                        subGradeStartColumns.Add(10);
                        foreach (var aSubGradeStartColumn in subGradeStartColumns)
                        {
                            // Each subgrade takes two adjacent columns, C# then Fortran. Starting
                            // at 1, A fills 1–2, B 3–4, C 5–6 and D 7–8; starting at 10, A fills
                            // 10–11 through D at 16–17. The lambda runs synchronously, so its
                            // increments to this local carry from one subgrade to the next.
                            int currentCydernColumn = aSubGradeStartColumn;
                            subgrades.ForEach(aSubGrade =>
                            {
                                SetCellValueOnCurrentSheet(currentRow, currentCydernColumn, $"Cat. {aSubGrade} (C#)", headingStyle);
                                SetCellValueOnCurrentSheet(currentRow, currentCydernColumn + 1, $"Cat. {aSubGrade} (Fortran)", headingStyle);
                                currentCydernColumn += 2;
                            });
                        }

                        currentRow += 1;

                        DataTable flexWorkingData, rigidWorkingData;
                        _controller.calculateACNsForDebug(out flexWorkingData, out rigidWorkingData);
                        // Both views are sorted on LoadVal, so rows rise in load order and each
                        // rigid row lines up beside the flexible row written from the same start
                        // row.
                        rigidWorkingData.DefaultView.Sort = flexWorkingData.DefaultView.Sort = "LoadVal";

                        // The load rows start here. The flexible loop and the rigid loop each
                        // restart from this row.
                        int row2Report3 = currentRow;
                        foreach (DataRowView aFlexRow in flexWorkingData.DefaultView)
                        {
                            var loadVal = AllowNull.DoubleValue(aFlexRow["LoadVal"]);
                            double acn_a_flex, acn_b_flex, acn_c_flex, acn_d_flex;
                            _controller.ComputeFlexACNFortran(aVehicle, loadVal, out acn_a_flex, out acn_b_flex, out acn_c_flex, out acn_d_flex);
                            // Uses exact equality with the maximum load's EnglishValue, so only a
                            // load matching it exactly is shown bold.
                            XLStyle cellStyle = (loadVal == aVehicle.MaximumLoadValue.EnglishValue) ? styleBoldStyle : headingStyle;

                            // Only the flexible loop writes the load column. The rigid loop fills
                            // columns 10–17 of the same rows.
                            SetCellValueOnCurrentSheet(row2Report3, 0, loadVal.ToString("F0"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 1, AllowNull.DoubleValue(aFlexRow["CategoryAValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 2, acn_a_flex.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 3, AllowNull.DoubleValue(aFlexRow["CategoryBValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 4, acn_b_flex.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 5, AllowNull.DoubleValue(aFlexRow["CategoryCValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 6, acn_c_flex.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 7, AllowNull.DoubleValue(aFlexRow["CategoryDValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 8, acn_d_flex.ToString("F2"), cellStyle);
                            row2Report3 += 1;
                        }

                        // Reset so the rigid results sit beside the flexible results for the same
                        // loads.
                        row2Report3 = currentRow;
                        foreach (DataRowView aRigidRow in rigidWorkingData.DefaultView)
                        {
                            var loadVal = AllowNull.DoubleValue(aRigidRow["LoadVal"]);
                            double acn_a_rigid, acn_b_rigid, acn_c_rigid, acn_d_rigid;
                            _controller.ComputeRigidACNFortran(aVehicle, loadVal, out acn_a_rigid, out acn_b_rigid, out acn_c_rigid, out acn_d_rigid);
                            XLStyle cellStyle = (loadVal == aVehicle.MaximumLoadValue.EnglishValue) ? styleBoldStyle : headingStyle;
                            SetCellValueOnCurrentSheet(row2Report3, 10, AllowNull.DoubleValue(aRigidRow["CategoryAValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 11, acn_a_rigid.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 12, AllowNull.DoubleValue(aRigidRow["CategoryBValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 13, acn_b_rigid.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 14, AllowNull.DoubleValue(aRigidRow["CategoryCValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 15, acn_c_rigid.ToString("F2"), cellStyle);

                            SetCellValueOnCurrentSheet(row2Report3, 16, AllowNull.DoubleValue(aRigidRow["CategoryDValue"]).ToString("F2"), cellStyle);
                            SetCellValueOnCurrentSheet(row2Report3, 17, acn_d_rigid.ToString("F2"), cellStyle);

                            row2Report3 += 1;
                        }
                        // The next vehicle's block starts after the last rigid row plus one empty
                        // row.
                        currentRow = row2Report3;


                        currentRow += 1;
                    }
                }
                if (!string.IsNullOrEmpty(selectedVehicleID))
                {
                    _controller.SetSelectedVehicle(selectedVehicleID);
                }

                AutoSizeColumns(false);
                SaveFileDialog("ACNComparisonReport");
            }
        }
    }
}
