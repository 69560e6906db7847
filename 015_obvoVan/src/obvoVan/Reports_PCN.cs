using System;
using System.Collections.Generic;
using System.Linq;
using SMS04AddIn.UI;
using pcToolsCore;
using pc07;
using pc07.DS;
using C1.C1Excel;

namespace obvoVan
{
    /// <summary>
    /// Lists each section's PCN for the group-10 aircraft at 50000 passes, one sortable column pair
    /// per section, four pairs across a page.
    /// </summary>
    internal class Reports_PCN : EvaluationReportBase
    {
        // Sub-report - PCN For 14-Group Airplane
        private const string _subReportNormal = "14-Group PCN Normal Period"; 
        private const string _subReportFrost = "14-Group PCN Thaw-Weakened Period"; 

        // Traffic Patterns
        internal const string NewAFGroup10UID = "BELBEVIO*%I3<?>(/[4A2:O";
        internal const string OldAFGroup10UID = "WESHJ]B076,VZL=5%[";

        // PCN Constants
        private const int _pageHeaderRows = 3;  
        /// <summary>
        /// A page holds four column pairs of 50 rows, so at most 200 sections before the next page
        /// header.
        /// </summary>
        private const int _pageDataRows = 50;   // data rows in each column pair of a page
        private const int _pageFooterRows = 3;  
        /// <summary>
        /// Eight columns give four SECTION/PCN pairs; the page loop steps col by 2 and wraps when
        /// it reaches this value.
        /// </summary>
        private const int _colsOnAPage = 8;  

        /// <summary>
        /// Constructor
        /// </summary> 
        internal Reports_PCN(IOpenExcelReportData reportDataContext) :
            base(reportDataContext, "PCN", new List<string> { _subReportNormal, _subReportFrost }, _colsOnAPage)
        {             
        }

        /// <summary>
        /// Filter the layers in layer models for the specific sub-case 
        /// </summary>
        protected override bool OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, string subReportID)
        {            
            // A layer model qualifies only if its traffic pattern carries a vehicle with one of
            // the two group-10 UIDs.
            bool isAF10Group = false;

            // Case 1, baseline criteria
            if (layerModel.UID_TrafficPattern == "")
            {
                // A layer model with no traffic pattern assigned has no PCN results to list.
                return false;
            }
            if (layerModel.SYS_Dirty)
            {
                // A dirty layer model has results that no longer match its inputs, so it is left
                // off.
                return false;
            }

            // Case 2, check traffic pattern
            ITrafficPattern trafficPattern;
            // A traffic UID that the pattern collection cannot resolve makes the indexer throw;
            // that layer model is then treated as not relevant.
            try
            {
                trafficPattern = project.Traffic.PatternsCollection[layerModel.UID_TrafficPattern];
            }
            catch (Exception)
            {
                return false;
            }
            
            foreach (var item in trafficPattern.TrafficCollection)
            {
                if (item.UID_Vehicle == NewAFGroup10UID || item.UID_Vehicle == OldAFGroup10UID)
                {
                    isAF10Group = true;
                    break;
                }
            }
            if (isAF10Group == false)
            {
                return false;
            }

            // Check for an Evidence Of Frost layerset
            // A layerset with frost can have both thaw-weakened and normal results on this report.
            if (!project.EvidenceOfFrost || !layerModel.FDR.EvidenceOfFrostDamage)
            {
                // There was no layerset with a Frost Result;
                // therefore, the layerset must not be included in the "14-Group Frost" report
                if (subReportID == _subReportFrost)
                {
                    // The thaw-weakened sub-report takes only layer models where both the project
                    // and the model's FDR show evidence of frost; the normal sub-report takes
                    // every qualifying model.
                    return false;
                }
            }

            // It is a "14-Group PCN Normal Period" layerset; therefore, include it in the report
            return true;
        }

        // Helper function to add a result tuple (STRING section name, STRING PCN) 
        // to the list if it should be included in the 14-Normal or 14-Frost report
        private void addResultTupleIfRelevant(IAmDaldaraDataContext dataContext, string locationName, pcToolsCore.IAmALEEP_or_APE_Result result, bool frost, bool fdrEvidenceOfFrost, List<Tuple<string, string>> tupleList)
        {
            var vehicle = dataContext.Vehicles.Item(result.UID_Vehicle);

            double totalPasses;
            // A TotalPasses of zero means it was not filled in, so it is rebuilt from the
            // evaluation passes, plus the frost passes when the FDR shows frost damage.
            if (result.TotalPasses == 0.0)
            {
                if (fdrEvidenceOfFrost)
                {
                    totalPasses = result.EvaluationPasses + result.FrostEvaluationPasses;
                }
                else
                {
                    totalPasses = result.EvaluationPasses;
                }
            }
            else
            {
                totalPasses = result.TotalPasses;
            }

          

            // Confirm this result is relevant
            if (vehicle.UniqueID == NewAFGroup10UID || vehicle.UniqueID == OldAFGroup10UID)
            {
                // Only the 50000-pass result of the group-10 vehicle gives the PCN shown; results
                // for other vehicles or pass levels add nothing.
                if (totalPasses == 50000.0)
                {
                    // Parse the line segment name and remove anything before and including the last colon (likey to be "DPx - {sectionName}" or "CNx - {sectionName}" )
                    var fullSectionName = locationName;
                    int colonPosition = fullSectionName.LastIndexOf(":");
                    // The colon test is > 0, so a colon at position 0 is kept. For "DP1: Taxiway
                    // A" the name becomes " Taxiway A", with its leading space kept.
                    if (colonPosition > 0)
                    {
                        fullSectionName = fullSectionName.Substring(colonPosition + 1);
                    }

                    // Get the right PCN
                    string pcnString = "";
                    if (frost)
                    {
                        pcnString = result.Frost_PCNString;
                    }
                    else
                    {
                        pcnString = result.PCNString;
                    }

                    // Add the section name and PCN string to the list
                    tupleList.Add(Tuple.Create<string, string>(fullSectionName, pcnString));
                }
            }
        }

        private void setPCNHeaderColumn(int currentRow, int currentCol, string cellValue)
        {
            var currentCell = CurrentSheet[currentRow, currentCol];
            currentCell.Value = cellValue;
            currentCell.Style = BorderStyle;
        }

        /// <summary>
        /// Writes one header row of SECTION/PCN over columns 0-7 and moves currentRow past it.
        /// </summary>
        private void generatePCNReportHeader(ref int currentRow)
        {
            // Print headers are merged:                         
            for (int i = 0; i < 8; i += 2)
            {                           
                setPCNHeaderColumn(currentRow, i, "SECTION");
                setPCNHeaderColumn(currentRow, i + 1, "PCN");                
            }
            currentRow++;                
        }

        private void setPCNCellValues(int row, int col, Tuple<string, string> values)
        {           
            CurrentSheet[row, col].Value = values.Item1;
            CurrentSheet[row, col + 1].Value = values.Item2;            
        }

        /// <summary>
        /// Borders all 50 x 8 data cells of a new page at once, so a part-filled page still prints
        /// a full grid.
        /// </summary>
        private void setPageCellsToBordered(int pageDataStartRow)
        {
            // Since every page might not be full of data, first set all the cells to bordered
            for (int row = pageDataStartRow; row < pageDataStartRow + _pageDataRows; ++row)
            {
                for (int col = 0; col < _colsOnAPage; ++col)
                {
                    CurrentSheet[row, col].Style = BorderStyle;
                }
            }
        }    
      
        /// <summary>
        /// Open output stream, add headers and data as appropriate
        /// </summary>
        /// <param name="progressIndicator">progress control for notifications</param>
        /// <param name="dataContext">Our database, input for reading and also write if cache timestamps</param>
        /// <param name="project">If returning file, we also supply project</param> 
        protected override void OnGenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport = "")
        {
            var apelepInput = input as IAmAPCaseEvaluationReport.APE_LEEP_Input;
            if (apelepInput != null)
            {
                bool isFrostReport = (whichSubReport == _subReportFrost);                
                // Setup this report                
                SheetAdd("PCN", "");

                // FIRST: Build a tuple collection to store the sectionName and pcnString that belong in this sortable pcn report
                List<Tuple<string, string>> tupleResultsList = new List<Tuple<string, string>>();
                // LEEP and APE results go into one list, and the list is sorted by section name
                // before layout, so the source order does not matter.
                foreach (var layerSet in apelepInput.LEEPLayerModels)
                {
                    var fdr = layerSet.FDR;                    
                    var sectionName = fdr.LocationName;
                    var fdrEvidenceOfFrost = fdr.EvidenceOfFrostDamage;
                    foreach (var result in layerSet.Results)
                    {
                        addResultTupleIfRelevant(dataContext, sectionName, result, isFrostReport, fdrEvidenceOfFrost, tupleResultsList);                       
                    }
                }
                foreach (var layerSet in apelepInput.APELayerModels)
                {
                    
                    var fdr = layerSet.FDR;                    
                    var sectionName = fdr.LocationName;
                    var fdrEvidenceOfFrost = fdr.EvidenceOfFrostDamage;
                    foreach (var result in layerSet.Results)
                    {
                        addResultTupleIfRelevant(dataContext, sectionName, result, isFrostReport, fdrEvidenceOfFrost, tupleResultsList);
                    }
                }
                // SECOND: Re-collect the values into an "OrderBy" collection
                var orderedTupleResultsList = tupleResultsList.OrderBy(a => a.Item1);

                // Maintain progress control use
                StartReportProgressBar(progressIndicator, orderedTupleResultsList.Count()); 
                // Layout state: col picks the column pair, rowIndexForDashLine is the next row to
                // write, and rowIndexOfLastPageHeader marks where the current page began.
                int col = 0;                                     // col index for building table
                int rowIndexOfLastPageHeader = 0;                // row index for building table
                int rowIndexForDashLine = 0;                     // row to place the dash-line
                bool needToGenerateNewPage = true;               // flag to generate new page header

                foreach (var tuple in orderedTupleResultsList)
                {
                    // Start Page
                    if (needToGenerateNewPage)
                    {
                        // The new page starts where the last one ended, which includes the footer
                        // gap added when that page filled.
                        rowIndexOfLastPageHeader = rowIndexForDashLine;
                        GenerateEvaluationReportHeader(dataContext, "PAVEMENT CLASSIFICATION NUMBER", isFrostReport ? "Thaw Weakened Period" : "Normal Period", _colsOnAPage, ref rowIndexForDashLine);
                        generatePCNReportHeader(ref rowIndexForDashLine);                        
                        setPageCellsToBordered(rowIndexForDashLine);              
                        needToGenerateNewPage = false;
                    }

                    // Insert this Tuple into the PCN report, and add 1 to rowIndexForDashLine. 
                    setPCNCellValues(rowIndexForDashLine, col, tuple);                                     
                    rowIndexForDashLine++;                                        
                           
                    // Determine if current page as reached its limit.
                    // If YES, reset the row and increment to next set of columns
                    if (rowIndexForDashLine == (rowIndexOfLastPageHeader + _pageDataRows) + _pageHeaderRows)                                                   
                    {                                
                        // new page or go down                        
                        col += 2; // columns are merged 2 per date 
                        if (col >= _colsOnAPage) 
                        {                                    
                            needToGenerateNewPage = true;
                            // After the fourth pair fills, a 3-row footer gap is skipped, so the
                            // next page begins at row 56 when the page started at 0.
                            rowIndexForDashLine += _pageFooterRows;
                            col = 0;
                        }
                        else
                        { 
                            // got back to top, down
                            rowIndexForDashLine = (rowIndexOfLastPageHeader + _pageHeaderRows);
                        }
                    }
                    
                    // Maintain progress control use do not remove this!
                    IncrementReportProgress(progressIndicator, tuple.Item1);
                }

                // Further formatting
                for (int width = 0; width < _colsOnAPage; ++width)
                {
                    CurrentSheet.Columns[width].Width = 1500;
                }    
            }
            else
            {
                // Only APE/LEEP input can be laid out, so any other input type is refused.
                throw new InvalidCastException("Input type is not of correct type (APE_LEEP_Input)");
            }
        }
    }
}
