using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using C1.C1Excel;
using System.Drawing;

using SMS04AddIn;
using SMS04AddIn.UI;

using pcToolsCore;
using pc07;
using pc07.DS;
using SMS04AddIn.ORMapping;
using SMS04;
using SMS04.ApplicationAddIns;

namespace obvoVan
{
    //
    // This class generates a report showing the 14 Groups with their gross weights and effective SWL ratings
    // The report is limited to show only hte LEEP and APE pace layer sets that use the Old14Groups traffic patters for evaluation
    //
    internal class Reports_14Groups : EvaluationReportBase
    {
        // Sub-report - 14 Group Normal.
        public const string _subReportNormal = "14-Group AGL Normal Period";
        // Sub-report - 14 Group Frost.
        public const string _subReportFrost = "14-Group AGL Thaw-Weakened Period";

        // Traffic Patterns
        internal const string New14GroupsPatternUID = "WESF8#<1(Z6D#>;+-K";
        /// <summary>
        /// A layer model takes part only when its traffic pattern was made from one of these two
        /// source patterns; see UID_SRCpattern below.
        /// </summary>
        internal const string Old14GroupsPatternUID = "BELBEVIO#$C.?JPU+&Y/4LA";

        /// <summary>
        /// Constructor
        /// </summary>
        internal Reports_14Groups(IOpenExcelReportData dataContext) : base(dataContext, "14-Group", new List<string> { _subReportNormal, _subReportFrost }, 16) { }

        /// <summary>
        /// Filter the layers in layer models for the specific sub-case 
        /// </summary>
        protected override bool OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext,
                                                    IAmDaldaraProject project,
                                                    ILayerSet layerModel,
                                                    string subReportID)
        {
            // Check layerset if the layer set has the traffic pattern, union the 14-Group vehicles
            var project_TrafficPatterns = project.Traffic.PatternsCollection;

            // Check for a tratffic pattern
            var tratffic_Pattern = project_TrafficPatterns[layerModel.UID_TrafficPattern];
            // This lookup is expected to give null for an unknown UID. The PCN report instead
            // catches an exception from the same indexer.
            if (tratffic_Pattern == null)
            {
                return false;
            }

            if (layerModel.SYS_Dirty)
            {
                return false;
            }

            // check to see if the tratffic pattern is one of those used for the 14-Group report
            if (tratffic_Pattern.UID_SRCpattern != New14GroupsPatternUID && tratffic_Pattern.UID_SRCpattern != Old14GroupsPatternUID)
            {
                return false;
            }

            // Check for an Evidence Of Frost layerset
            // A layerset with frost has results of normal and thaw-weakened on the same report.
            if (!project.EvidenceOfFrost || !layerModel.FDR.EvidenceOfFrostDamage)
            {
                // There was no layerset with a Frost Result;
                // therefore, the layerset must not be included in the "14-Group Frost" report
                if (subReportID == _subReportFrost)
                {
                    // Frost sub-report: layer models are kept only when both the project and the
                    // model's FDR show evidence of frost.
                    return false;
                }
            }
            
            // It is a "14-Group Normal Period" layerset; therefore, include it in the report
            return true;
        }

        #region Gross Weight Ranges
        /// <summary>
        /// Gives the gross-weight range in report units for a two-character group ID taken from the
        /// vehicle name.
        /// </summary>
        private void fourteenGroupGrossWeightRanges(string groupID, out double uLowestGrossWeight, out double uHighestGrossWeight)
        {
            // Found by dividing by 0.95 all the Effective Single Wheel Loads in the PCI column
            // According to BELBEVIO, if an AF is heavier than the current max EMTAR, then
            // the AFM must be consulted and on a case by case basis a separate light-gross-weight
            // layer model must be developed. Only the 757-type airplanes have 366+ kips grossweight, and
            // those are class C airplanes (per BELBEVIO)

            // The calculation for metric units is not exact and I'm sure there is some rounding error float-->double.

            double kgLowestGrossWeight;
            double kgHighestGrossWeight;
            // The cases match exact two-digit IDs, so a name ending "AF-GROUP 1" or "AF-GROUP1 "
            // falls to the default range.
            switch (groupID.ToUpper())
            {
                case "01":
                    kgLowestGrossWeight = 4.0;
                    kgHighestGrossWeight = 27.0;
                    break;
                case "02":
                    kgLowestGrossWeight = 8.0;
                    kgHighestGrossWeight = 84.0;
                    break;
                case "03":
                    kgLowestGrossWeight = 23.0;
                    kgHighestGrossWeight = 61.0;
                    break;
                case "04":
                    kgLowestGrossWeight = 22.0;
                    kgHighestGrossWeight = 175.0;
                    break;
                case "05":
                    kgLowestGrossWeight = 39.0;
                    kgHighestGrossWeight = 91.0;
                    break;
                case "06":
                    kgLowestGrossWeight = 49.0;
                    kgHighestGrossWeight = 121.0;
                    break;
                case "07":
                    kgLowestGrossWeight = 55.0;
                    kgHighestGrossWeight = 210.0;
                    break;
                case "08":
                    kgLowestGrossWeight = 110.0;
                    kgHighestGrossWeight = 376.0;
                    break;
                case "09":
                    kgLowestGrossWeight = 177.0;
                    kgHighestGrossWeight = 507.0;
                    break;
                case "10":
                    kgLowestGrossWeight = 178.0;
                    kgHighestGrossWeight = 585.0;
                    break;
                case "11":
                    kgLowestGrossWeight = 374.0;
                    kgHighestGrossWeight = 840.0;
                    break;
                case "12":
                    kgLowestGrossWeight = 240.0;
                    kgHighestGrossWeight = 775.0;
                    break;
                case "13":
                    kgLowestGrossWeight = 342.0;
                    kgHighestGrossWeight = 1301.0;
                    break;
                case "14":
                    kgLowestGrossWeight = 230.0;
                    kgHighestGrossWeight = 488.0;
                    break;
                default:                    
                    // The default gives an inverted range, lowest above highest, for an unknown
                    // group ID.
                    kgLowestGrossWeight = -10.0; // This is just to create an odd range (lowestWeight > highestWeight)
                    kgHighestGrossWeight = -1.0;
                    break;
            }

            // Convert full units to plain units
            kgLowestGrossWeight *= 1000.0;
            // The table values are scaled by 1000. For example, group 10's 178-585 becomes
            // 178000-585000 before any unit conversion.
            kgHighestGrossWeight *= 1000.0;

            // 1170824_CR - Create the weightRatings based on standard units
            uLowestGrossWeight = EnglishUnitsSelected ? kgLowestGrossWeight : Units.Measurements.Mass.Convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.TonMetric, kgLowestGrossWeight);
            // With English units the scaled values are used as they are; otherwise they are
            // converted from pounds to metric tons.
            uHighestGrossWeight = EnglishUnitsSelected ? kgHighestGrossWeight : Units.Measurements.Mass.Convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.TonMetric, kgHighestGrossWeight);
        }
        #endregion

        #region UID Dictionaries - Fourteen Group
        // Helper Function to create the groups14Dictionary for a layer set given its forstWeakended Status and TrafficPatternUID
        private IDictionary<string, IHaveFourteenGroupReportRowInformation> GenerateFourteenGroupDictionary(IAmDaldaraProject project, IAmDaldaraDataContext dataContext, string patternUID)
        {
            // Create the Dictionaries to store UID <===> Grouped Table Names
            /// Dictionary converts Vehicle UID to a Tuple of Airplane Name, Sorted Pass Count
            IDictionary<string, Tuple<string, string, double, double>> vehicleUIDToNameAndRating = new Dictionary<string, Tuple<string, string, double, double>>();
            // Traffic Passes from the current layer set sorted appropriately passes

            // Collect the traffic details.
            var current_trafficPattern = project.Traffic.PatternsCollection[patternUID];

            // Loop through the current layer set's vehicles
            var vehiclesUIDToVehicleDetails = new Dictionary<string, List<double>>();
            foreach (var item in current_trafficPattern.TrafficCollection)
            {
                string current_vehicleUID = item.UID_Vehicle;

                // Get the vehicle and details               
                string current_vehicleName = dataContext.Vehicles.Item(current_vehicleUID).Name;

                // Parse out the AF-GROUP #
                string vehicleGroup14Name = current_vehicleName.Substring(current_vehicleName.IndexOf("AF-GROUP")).Substring(8);

                // Make the report names
                string vehiclePrintName = "Group" + vehicleGroup14Name + "Capacity";
                string vehicleRatingName = "Group" + vehicleGroup14Name + "Rating";                

                // Set the gross weight ranges
                double lowestGrossWeight;
                double highestGrossWeight;
                fourteenGroupGrossWeightRanges(vehicleGroup14Name, out lowestGrossWeight, out highestGrossWeight); 

                // The first time a vehicle appears sets its names and weight range; later traffic
                // items for the same vehicle add only their passes.
                if (!vehicleUIDToNameAndRating.ContainsKey(item.UID_Vehicle))
                {
                    vehicleUIDToNameAndRating.Add(item.UID_Vehicle, new Tuple<string, string, double, double>(vehiclePrintName, vehicleRatingName,lowestGrossWeight, highestGrossWeight));
                }

                // Get the vehicle passes from the current layer set to add to the table
                if (!vehiclesUIDToVehicleDetails.ContainsKey(item.UID_Vehicle))
                {
                    List<double> passesList = new List<double>();
                    passesList.Add(item.TotalPasses);
                    vehiclesUIDToVehicleDetails.Add(item.UID_Vehicle, passesList);
                }
                else
                {
                    // This item.UID_Vehicle was already added to the dictionary previously through this method
                    // Therefore, there is no need to generated the vehicleUIDToNameAndRating info;
                    // instead, simply add the relevent pass coverage info to its corresponding Dictionary<string, List<double>>

                    // Here, "item" "name" is an ITrafficItem within an ILayerSet's traffic pattern
                    // We already know the current item's pass intenisty level:
                    // the pass intenisty level is key to the vehiclesUIDToCoverageDetails dictionary

                    // We need to add this "item's" pass coverage from the current layer set into the vehiclesUIDToCoverageDetails dictionary                    
                    vehiclesUIDToVehicleDetails[item.UID_Vehicle].Add(item.TotalPasses); // Add all the passes for each item into the dictionary
                }
            }

            // Create the 14 group dictionary to store the UID (key) and an IHaveFourteenGroupReportRowInformation
            IDictionary<string, IHaveFourteenGroupReportRowInformation> vehicleUIDToFourteenGroupReportRowInformation = new Dictionary<string, IHaveFourteenGroupReportRowInformation>();
            foreach (var keyValue in vehicleUIDToNameAndRating)
            {
                if (vehiclesUIDToVehicleDetails.ContainsKey(keyValue.Key))
                {
                    // Sort the values in increasing order                   
                    double[] toBeSortedArray = vehiclesUIDToVehicleDetails[keyValue.Key].OrderBy(a => a).ToArray();
                    
                    // Only a vehicle with exactly four pass levels gets a row. Its passes are
                    // handed over highest first. Any other count leaves the vehicle out with no
                    // error.
                    if (toBeSortedArray.Length == 4)
                    {
                        vehicleUIDToFourteenGroupReportRowInformation.Add(keyValue.Key, new FourteenGroupReportRowInformation(keyValue.Value.Item1,                
                                                                                                                               keyValue.Value.Item2,
                                                                                                                               keyValue.Value.Item3,
                                                                                                                               keyValue.Value.Item4,
                                                                                                                               toBeSortedArray[3],
                                                                                                                               toBeSortedArray[2],
                                                                                                                               toBeSortedArray[1],
                                                                                                                               toBeSortedArray[0]));
                    }
                }                
            }

            return vehicleUIDToFourteenGroupReportRowInformation;
        }
        #endregion
       
        protected override void OnGenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport = "")
        {
            var apelepInput = input as IAmAPCaseEvaluationReport.APE_LEEP_Input;
            if (apelepInput != null)
            {
                bool isFrostReport = whichSubReport == _subReportFrost;                
                int currentRow = 0;

                // Setup this report                
                SheetAdd("14-Groups", "");

                // Create the Dateset we'll be filling and latre processing for the report. 
                GenerateEvaluationReportHeader(dataContext, "SUMMARY OF ALLOWABLE GROSS LOADS", isFrostReport ? "Thaw-Weakened Period" : "Normal Period", 16, ref currentRow);
                generateGroupHeaders(ref currentRow);
                               
                // The layer models fill this table's first DataTable. The sort below assumes it
                // has Location Name, PassOrder and UID_Layerset columns.
                var currentDataSet = project.GenerateFourteenGroupReportTable();

              
                foreach (var apeLayerModel in apelepInput.APELayerModels)
                {
                    apeLayerModel.AddFourteenGroupReportResultsRows(currentDataSet.Tables[0], GenerateFourteenGroupDictionary(project, dataContext, apeLayerModel.UID_TrafficPattern), isFrostReport);
                }

                foreach (var leepLayerModel in apelepInput.LEEPLayerModels)
                {
                    leepLayerModel.AddFourteenGroupReportResultsRows(currentDataSet.Tables[0], GenerateFourteenGroupDictionary(project, dataContext, leepLayerModel.UID_TrafficPattern), isFrostReport);
                }

                DataView sortedView = currentDataSet.Tables[0].DefaultView;
                // Sorting by location, then layer set, then pass order, keeps each layer set's rows together,
                // which the pass-level count below relies on.
                sortedView.Sort = "[Location Name] asc, UID_Layerset asc, PassOrder asc";
                DataTable sortedDt = sortedView.ToTable();

                // Generate the rows for the table  
                string previouslyFilledLayersetUID = "";
                int passLevel = 1;
                foreach (DataRow currentResultRow in sortedDt.Rows)
                {
                    string currentLayersetUID = currentResultRow["UID_Layerset"].ToString();

                    // 1)Reset the pass-level when the current row is the beggining of a new LayersetUID 
                    if (currentLayersetUID != previouslyFilledLayersetUID)
                    {
                        // The pass level counts 1,2,3,4 within each layer set run. The four-row
                        // merge of the section-name cell assumes each set has four rows.
                        passLevel = 1;
                    }
                    else
                    {
                        passLevel++;
                    }

                    // 2)Update the layerset so the next time this layerset comes up we know it was previously "used".
                    previouslyFilledLayersetUID = currentLayersetUID;

                    // 3)generate the row
                    addReportRow(currentResultRow, passLevel, ref currentRow);
                }
            }
            else
            {
                throw new InvalidCastException("Input is not of correct type (APE_LEEP_Input");
            }
        }   
     
        #region - Excel Helper Functions
        // Helper function that Creates Report Headers 
        // Note: "centerHorizontal = true" default is TRUE   
        // "Rating" parameter is "Red", "Yellow", or "Green"
        private void setReportCellValue(int row, int col, object value, bool centerHorizontal = true, string rating = "")
        {
            // The style is cloned because the alignment and colour below change only this cell;
            // setting them on the shared BorderStyle would change every cell using it.
            CurrentSheet[row, col].Style = BorderStyle.Clone();

            if (centerHorizontal == true)
            {
                CurrentSheet[row, col].Style.AlignHorz = XLAlignHorzEnum.Center;
            }

            // The rating is compared without regard to case; any other value, including empty,
            // leaves the cell without a fill colour.
            if (rating.ToUpper() == "RED")
            {
                CurrentSheet[row, col].Style.BackColor = Color.Red;
            }
            else if (rating.ToUpper() == "YELLOW")
            {
                CurrentSheet[row, col].Style.BackColor = Color.Yellow;
            }
            else if (rating.ToUpper() == "GREEN")
            {
                CurrentSheet[row, col].Style.BackColor = Color.Green;
            }

            CurrentSheet[row, col].Value = value;
        }
        #endregion

        #region Autofyl the table with data
        private void addReportRow(DataRow resultRow, int passLevel, ref int currentRow)
        {
            int currentCol;
            // Section Name           
            if (passLevel == 1)
            {
                string sectionName = resultRow["Location Name"].ToString();

                // Remove everything before the first colon and the character after it
                int idx = sectionName.IndexOf(":");
                if (idx > 0)
                {
                    // This skips the colon and the one character after it. For "DP1: Apron A" it
                    // gives "Apron A".
                    sectionName = sectionName.Substring(idx + 2);
                }

                // Put the part after a double colon on top of the part before it
                idx = sectionName.IndexOf("::");
                if (idx > 0)
                {
                    // "A::B" becomes "B\nA", so the part after the double colon shows on the first
                    // line of the merged cell.
                    sectionName = sectionName.Substring(idx + 2) + "\n" + sectionName.Substring(0, idx);
                }

                // Merge and add the cell value
                XLCellRange sectionNameCell = new XLCellRange(currentRow, currentRow + 3, 0, 0);
                this.CurrentSheet.MergedCells.Add(sectionNameCell);
                sectionNameCell.Style = this.BorderStyle.Clone();
                sectionNameCell.Style.AlignHorz = XLAlignHorzEnum.Center;
                sectionNameCell.Style.AlignVert = XLAlignVertEnum.Center;
                sectionNameCell.Value = sectionName;
            }
                      
            // Pass Intensity Level
            setReportCellValue(currentRow, 1, resultRow["Pass Intensity Level"]);

            // Airplane Capacity
            
            List<string> passStrings = new List<string> {"Group01", "Group02", "Group03", "Group04", "Group05", "Group06", "Group07", "Group08", "Group09", "Group10", "Group11", "Group12", "Group13", "Group14"};
            currentCol = 2;
            foreach (string passString in passStrings)
            {
                // Check if apeLayerModel has a pass intensity level (it will only have results if the layerset is MAPE)
                double passNumber = 0;
                // A capacity that does not parse, for example from a null DBNull cell, shows as
                // N/A instead of a number.
                if (Double.TryParse(resultRow[passString + "Capacity"].ToString(), out passNumber))
                {
                    // The value is divided by 1000 and rounded. For example, 123456 shows as 123
                    // (kips or metric tons, as the unit header says).
                    setReportCellValue(currentRow, currentCol++, Math.Round((passNumber / 1000.0), 0), true, resultRow[passString + "Rating"].ToString());
                }
                else
                {
                    setReportCellValue(currentRow, currentCol++, "N/A");
                }
            }
            currentRow++;
        }
        #endregion

        // Helper function to briefly create headers for the Excel table
        private void generateGroupHeaders(ref int currentRow)
        {
            XLCellRange myCell = new XLCellRange(currentRow, currentRow, 0, 1);
            this.CurrentSheet.MergedCells.Add(myCell);
            myCell.Style = this.BorderStyle;
            // Columns 2-15 hold the fourteen group columns, filled in the same order as
            // passStrings in addReportRow.
            myCell = new XLCellRange(currentRow, currentRow, 2, 15);
            this.CurrentSheet.MergedCells.Add(myCell);
            myCell.Style = this.BorderStyle;

            // 1170824_CR - Fill in the units based on the cached weight units
            string weightUnitString = EnglishUnitsSelected ? "KIPS" : "METRIC TONS";
            myCell.Value = "PAVEMENT CAPACITY IN " + weightUnitString + " FOR AIRCRAFT GROUP INDEX NUMBERS";

            myCell.Style.AlignHorz = XLAlignHorzEnum.Center;

            currentRow++;

            // Create the column headers
            myCell = new XLCellRange(currentRow, currentRow + 2, 0, 0);
            this.CurrentSheet.MergedCells.Add(myCell);
            myCell.Style = this.BorderStyle;
            myCell.Value = "SECTION NAME";
            myCell.Style.AlignHorz = XLAlignHorzEnum.Center;
            myCell.Style.WordWrap = true;
            this.CurrentSheet.Columns[0].Width = 1200;

            myCell = new XLCellRange(currentRow, currentRow + 2, 1, 1);
            this.CurrentSheet.MergedCells.Add(myCell);
            myCell.Style = this.BorderStyle;
            myCell.Value = "PASS INTENSITY LEVEL";
            myCell.Style.AlignHorz = XLAlignHorzEnum.Center;
            myCell.Style.WordWrap = true;
            this.CurrentSheet.Columns[1].Width = 1200;

            for (int colNumber = 1; colNumber <= 14; colNumber++)
            {
                myCell = new XLCellRange(currentRow, currentRow + 2, colNumber + 1, colNumber + 1);
                this.CurrentSheet.MergedCells.Add(myCell);
                myCell.Style = this.BorderStyle;
                myCell.Value = colNumber;
                myCell.Style.AlignHorz = XLAlignHorzEnum.Center;
                myCell.Style.AlignVert = XLAlignVertEnum.Center;
                myCell.Style.WordWrap = true;
            }
            // Moves past the three-row merged column header.
            currentRow += 3;
        }
    }
}
