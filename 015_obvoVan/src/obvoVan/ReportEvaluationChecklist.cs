using System;
using System.Linq;
using System.Collections.Generic;
using SMS04AddIn.UI;
using pcToolsCore;
using pc07;
using pc07.DS;

namespace obvoVan
{
    /// <summary>
    /// Summarize the Evaluation Statuses for the layer models in the project.
    /// </summary>
    internal class ReportEvaluationChecklist : EvaluationReportBase
    {
        // Input
        private const string _yesAnswer = "Yes";
        /// <summary>
        /// Every yes/no column of the checklist uses these two strings.
        /// </summary>
        private const string _noAnswer = "No";

        #region Constructors

        /// <summary>
        /// Constructor for creating the report
        /// </summary>
        /// <param name="dataContext">Open document</param>
        internal ReportEvaluationChecklist(IOpenExcelReportData dataContext)
            : base(dataContext, "Evaluation Checklist", new List<string>(), 10)
        {
        }        

        #endregion

        #region BasicAirfieldEvaluationReport Override Functions

        // Filter the layers
        protected override bool OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext,
                                                            IAmDaldaraProject project,
                                                            ILayerSet layerModel,
                                                            string subReportID)
        {
            // We want to print all the layers regardless of their Layerset Evaluation Status, as long as they are not dirty.
            return !layerModel.SYS_Dirty;
        }

        /// <summary>
        /// Open output stream, add headers and data as appropriate
        /// </summary>
        /// <param name="progressIndicator">progress control for notifications</param>
        /// <param name="dataContext">Our database, input for reading and also write if cache timestamps</param>
        /// <param name="project">If returning file, we also supply project</param>
        override protected void OnGenerateReport(ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, string whichSubReport = "")
        {
            var apelepInput = input as IAmAPCaseEvaluationReport.APE_LEEP_Input;
            if (apelepInput != null)
            {
                // LEEP models are added before APE models, but the list is sorted by location name
                // before printing, so this order does not show.
                var finalLayerSetCollection = new List<ILayerSet>();                

                // Setup this report                
                SheetAdd("Evaluation Status", "");

                // Gather layers
                if (apelepInput.LEEPLayerModels != null && apelepInput.LEEPLayerModels.Count > 0)
                {
                    foreach (var layerSet in apelepInput.LEEPLayerModels)
                    {
                        finalLayerSetCollection.Add(layerSet);
                    }
                }
                if (apelepInput.APELayerModels != null && apelepInput.APELayerModels.Count > 0)
                {
                    foreach (var layerSet in apelepInput.APELayerModels)
                    {
                        finalLayerSetCollection.Add(layerSet);
                    }
                }
                
                // Generate header
                int currentRow = 0;
                generateEvalChecklistHeader(dataContext, project.DefaultDate, ref currentRow);

                // Print detail lines    
                if (finalLayerSetCollection != null && finalLayerSetCollection.Count() > 0)
                {
                    StartReportProgressBar(progressIndicator, finalLayerSetCollection.Count);
                    // Sections are sorted by location name only, so the order of models within the
                    // same section follows the stable order LEEP, then APE.
                    foreach (var layerSet in finalLayerSetCollection.OrderBy(a => a.FDR.LocationName))
                    {
                        var printValues = new List<object>();

                        // Section
                        var locationName = layerSet.FDR.LocationName;
                        IncrementReportProgress(progressIndicator, locationName);
                        printValues.Add(locationName);                        

                        // Layer Model
                        printValues.Add(layerSet.Name);
                        
                        // Pavement type
                        if (layerSet.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory)
                        {
                            printValues.Add("Flexible");
                        }
                        else if (layerSet.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory)
                        {
                            printValues.Add("Rigid");
                        }
                        else if (layerSet.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory)
                        {
                            printValues.Add("Unsurfaced");
                        }
                        else
                        {
                            printValues.Add("Unknown"); 
                        }
                        
                        // Evaluation type
                        printValues.Add(layerSet.EvaluationType == Evaluation_Test_Types.APE.ToString() ? "APE" : "LEEP");
                        
                        // Representative structure
                        printValues.Add(layerSet.IsRepresentative ? _yesAnswer : _noAnswer);
                        
                        // Has traffic assignement
                        printValues.Add(layerSet.UID_TrafficPattern != "" ? _yesAnswer : _noAnswer);                        
                        
                        // Has layers
                        printValues.Add(layerSet.OrderedLayers.Count() > 0 ? _yesAnswer : _noAnswer);
                        
                        // Has NDT defined
                        printValues.Add(layerSet.NDTs.Count() > 0 ? _yesAnswer : _noAnswer);
                        
                        // Has results
                        if (layerSet.EvaluationType == Evaluation_Test_Types.APE.ToString())
                        {
                            // The cast follows EvaluationType; a layer set whose type string does
                            // not match its interface would give null here.
                            printValues.Add((layerSet as IAmAnAPE_LayerSet).Results.Count() > 0 ? _yesAnswer : _noAnswer);
                        }
                        else
                        {
                            printValues.Add((layerSet as IAmALEEP_LayerSet).Results.Count() > 0 ? _yesAnswer : _noAnswer);
                        }

                        // Print them
                        addEvalChecklistValues(printValues, ref currentRow);
                    }
                }

                AutoSizeColumns(true);
            }
            else
            {
                throw new InvalidCastException("Input is not of correct type (APE_LEEP_Input");
            }
        }

        /// <summary>
        /// Generate Heading for our report
        /// </summary>
        /// <param name="dataContext">Access data</param>
        /// <param name="projectDate">Inspection date shown in the title</param>
        /// <param name="currentRow">Where are we at in process</param>
        private void generateEvalChecklistHeader(IAmDaldaraDataContext dataContext, DateTime projectDate, ref int currentRow)
        {
            // Setup report's title
            GenerateEvaluationReportHeader(dataContext, "Evaluation Checklist", "Inspection Date: " + projectDate.ToShortDateString(), 9, ref currentRow);

            // Write the headers
            List<object> headersList = new List<object>() {"Section", "Layer Model", "Pavement Type", "Evaluation Type", "Active Structure", "Traffic Assigned", "Has Layers", "Has NDT", "Has Results" };            
            // The nine header labels must line up with the nine values built for each row in
            // OnGenerateReport.
            AddValues(currentRow, 0, headersList, 0);
            // Only the header row gets borders; data rows keep the default style.
            for (int i = 0; i < headersList.Count(); ++i)
            {
                CurrentSheet[currentRow, i].Style = BorderStyle;
            }
            currentRow++;
        }

        // Add print values to the Excel sheet
        private void addEvalChecklistValues(List<object> values, ref int currentRow)
        {
            AddValues(currentRow, 0, values, 0);
            currentRow += 1;
        }
        #endregion
    }
}
