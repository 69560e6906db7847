/*
 * Builds the evaluation results workbook for LEEP and APE layer models. OnGenerateReport checks
 * the input type, then writes a LEEP section list and an APE section list in that order, each only
 * when its model list has entries. Each list comes from a nested helper built on
 * SectionListReportHelper. The shared generic base writes the results block: a header, column
 * headers and one sorted row per result. The LEEP and APE subclasses add their own section-header
 * details and extra layer columns. Header lists and value lists are built under the same
 * conditions so each value lands under its own column.
 */
using C1.C1Excel;
using pc07;
using pc07.DS;
using pcToolsCore;
using SMS04;
using SMS04.ApplicationAddIns;
using SMS04.DW;
using System;
using System.Collections.Generic;
using System.Linq;

namespace obvoVan {
    internal class ReportEvaluationResults : EvaluationReportBase {
        /// <summary>
        /// The empty list means there are no sub-reports; 14 is passed on as the header height in
        /// rows.
        /// </summary>
        public ReportEvaluationResults(SMS04AddIn.UI.IOpenExcelReportData dataContext) : base(dataContext, "Evaluation Results", new List<string>(), 14) {
        }

        /// <summary>
        /// Only layer models whose SYS_Dirty flag is false count as relevant to this report.
        /// </summary>
        protected override Boolean OnLayerModelIsRelevantToMe(IAmDaldaraDataContext dataContext, IAmDaldaraProject project, ILayerSet layerModel, String subReportID) {
            return layerModel.SYS_Dirty == false;
        }

        protected override void OnGenerateReport(SMS04AddIn.UI.ProgressForAsync progressIndicator, IAmDaldaraDataContext dataContext, IAmDaldaraProject project, IAmAPCaseEvaluationReport.ReportInput input, String whichSubReport = "") {
            // Any other ReportInput type, or null, ends in InvalidCastException before any section
            // is written.
            IAmAPCaseEvaluationReport.APE_LEEP_Input leepApeInput = input as IAmAPCaseEvaluationReport.APE_LEEP_Input;
            if (leepApeInput != null) {
                // Null and empty lists are both skipped, so an input with neither list leaves only
                // the cleared book.
                if (leepApeInput.LEEPLayerModels != null && leepApeInput.LEEPLayerModels.Count > 0) {
                    LEEPEvalSectionListHelper sectionListHelper = new LEEPEvalSectionListHelper(this, dataContext);
                    sectionListHelper.GenerateSectionListReport(progressIndicator, dataContext, "LEEP-Pavement Capacity", "LEEP Results Report", 13, leepApeInput.LEEPLayerModels, project.DefaultDate);
                }
                if (leepApeInput.APELayerModels != null && leepApeInput.APELayerModels.Count > 0) {
                    APEEvalSectionListHelper sectionListHelper = new APEEvalSectionListHelper(this, dataContext);
                    sectionListHelper.GenerateSectionListReport(progressIndicator, dataContext, "APE-Pavement Capacity", "APE Results Report", 13, leepApeInput.APELayerModels, project.DefaultDate);
                }
            }
            else {
                throw new InvalidCastException("input is not of correct type (APE_LEEP_Input)");
            }
        }

        /// <summary>
        /// Generic base for both section helpers. LayerModelType and LayerType fix the layer-set
        /// and layer interfaces, and each subclass supplies AddResults to pick the order in which
        /// results are written.
        /// </summary>
        abstract private class APELEEPEvalSectionListHelperBase<LayerModelType, LayerType> : SectionListReportHelper<LayerModelType, LayerType> where LayerModelType : ILayerSet where LayerType : ILayer {
            internal APELEEPEvalSectionListHelperBase(ReportEvaluationResults owner, IAmDaldaraDataContext dataContext) : base(owner, dataContext) {
            }

            /// <summary>
            /// Builds one results row in the order of the header list in
            /// GenerateReportSpecificSectionData: vehicle name, load and passes; ACN and PCN for
            /// airfield sections only; AGL and allowable passes; then four overlay thicknesses,
            /// only when overlays are calculated.
            /// </summary>
            protected virtual void AddResultRow(ref Int32 currentRow, Int32 col, LayerModelType layerModel, IAmALEEP_or_APE_Result r) {
                List<Object> results = new List<Object>();
                // The vehicle name is looked up in the data context by the result's vehicle UID.
                results.Add(DataContext.Vehicles.Item(r.UID_Vehicle).Name);
                results.Add(r.uEvaluationLoad);
                results.Add(r.EvaluationPasses);
                // ACN and PCN String appear only for airfield sections. The header list checks
                // the same condition.
                if (layerModel.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Airfield) {
                    results.Add(r.ACN);
                    results.Add(r.PCNString);
                }
                results.Add(r.uAGL);
                results.Add(r.AllowablePasses);
                // Overlay thicknesses are rounded to one decimal in English units and to whole
                // numbers otherwise, so 2.46 shows as 2.5 or as 2. Math.Round uses banker's
                // rounding by default, so 2.5 in metric becomes 2.
                Int32 roundToDecimals = Owner.EnglishUnitsSelected ? 1 : 0;
                if (layerModel.CalculateOverlays) {
                    results.Add(Math.Round(r.uAC_Overlay, roundToDecimals));
                    results.Add(Math.Round(r.uPCC_Partially_Bonded_Overlay, roundToDecimals));
                    results.Add(Math.Round(r.uPCC_Unbonded_Overlay, roundToDecimals));
                    results.Add(Math.Round(r.uPCC_Fully_Bonded_Overlay, roundToDecimals));
                }
                // currentRow moves down one row after the values are written.
                Owner.AddValues(currentRow++, col, results);
            }

            abstract protected void AddResults(ref Int32 currentRow, Int32 col, LayerModelType layerModel);

            /// <summary>
            /// Runs after the base section data. It writes a section header, the column headers,
            /// one row per result and then a blank row, and leaves currentRow after that blank row.
            /// </summary>
            protected override void GenerateReportSpecificSectionData(LayerModelType layerModel, ref Int32 currentRow) {
                base.GenerateReportSpecificSectionData(layerModel, ref currentRow);
                Owner.AddSectionHeader(currentRow, 1, "Evaluation Results");
                currentRow++;
                List<Object> columnNameList = new List<Object>() { // parallels AddResultRow
                    "Vehicle", "Load", "Passes"};
                if (layerModel.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Airfield) {
                    columnNameList.Add("ACN");
                    columnNameList.Add("PCN String");
                }
                // The load and thickness headers carry the LoadUnits and ThicknessUnits text from
                // the base helper.
                columnNameList.Add("AGL " + this.LoadUnits);
                columnNameList.Add("Allowable Passes");
                if (layerModel.CalculateOverlays) {
                    columnNameList.Add("AC Overlay Thickness " + this.ThicknessUnits);
                    columnNameList.Add("PCC Partially Bonded Overlay Thickness " + this.ThicknessUnits);
                    columnNameList.Add("PCC Unbonded Overlay Thickness " + this.ThicknessUnits);
                    columnNameList.Add("PCC Fully Bonded Overlay Thickness " + this.ThicknessUnits);
                }
                Owner.AddColumnHeaders(ref currentRow, 1, columnNameList, true);

                AddResults(ref currentRow, 1, layerModel);
                currentRow++;
            }
        }

        /// <summary>
        /// LEEP helper: adds traffic, condition and rigid-pavement inputs under each section
        /// header, plus flex strength, modulus and Poisson's ratio columns per layer.
        /// </summary>
        private class LEEPEvalSectionListHelper : APELEEPEvalSectionListHelperBase<IAmALEEP_LayerSet, IAmALEEP_Layer> {
            internal LEEPEvalSectionListHelper(ReportEvaluationResults owner, IAmDaldaraDataContext dataContext) : base(owner, dataContext) {
            }

            protected override void OnAfterGenerateSectionHeader(IAmALEEP_LayerSet layerModel, ref Int32 currentRow) {
                base.OnAfterGenerateSectionHeader(layerModel, ref currentRow);
                // Leaves one blank row after the base header, before the detail items.
                currentRow++;
                Owner.AddRightAlignedItem(currentRow++, 1, "Traffic Area:", layerModel.FDR.TrafficArea.ToString());
                Owner.AddRightAlignedItem(currentRow++, 1, "Condition:", layerModel.FDR.ConditionValue);
                // SCI, joint deflection ratio, Cb and Cr apply only to rigid sections; overlay
                // flex strength is added only when overlays are calculated as well.
                if (layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory) {
                    Owner.AddRightAlignedItem(currentRow++, 1, "SCI for Evaluation:", layerModel.EvaluationFailureSCI);
                    if (layerModel.CalculateOverlays) {
                        Owner.AddRightAlignedItem(currentRow++, 1, "Overlay Flex Strength " + this.PressureUnits + ":", layerModel.uPCCOVFlexStrength);
                    }
                    Owner.AddRightAlignedItem(currentRow++, 1, "Joint Defl. Ratio:", layerModel.uJointDeflectionRatio);
                    Owner.AddRightAlignedItem(currentRow++, 1, "Cb:", layerModel.Cb);
                    Owner.AddRightAlignedItem(currentRow++, 1, "Cr:", layerModel.Cr);
                }
            }

            protected override void OnAddAdditionalLayerColumnHeaders(IAmALEEP_LayerSet layerModel, List<Object> columnNameList) {
                base.OnAddAdditionalLayerColumnHeaders(layerModel, columnNameList);
                // Every surface that is not flexible gets a flex strength column; the value method
                // uses the same test so the column counts match.
                if (layerModel.UID_SurfaceTypeCategory != StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory) {
                    columnNameList.Add("Flex Strength " + this.PressureUnits);
                }
                columnNameList.Add("Modulus " + this.PressureUnits);
                columnNameList.Add("Poisson's Ratio");
            }

            protected override void OnAddAdditionalLayerColumnValues(IAmALEEP_LayerSet layerModel, IAmALEEP_Layer theLayer, List<Object> layerValues) {
                base.OnAddAdditionalLayerColumnValues(layerModel, theLayer, layerValues);
                if (layerModel.UID_SurfaceTypeCategory != StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory) {
                    // A flex strength of zero or less is written as an empty string, so the cell
                    // stays in place and later columns stay aligned.
                    if (theLayer.uFlexStrength > 0) {
                        layerValues.Add(theLayer.uFlexStrength);
                    }
                    else {
                        layerValues.Add("");
                    }
                }
                layerValues.Add(theLayer.uModulus);
                layerValues.Add(theLayer.PoissonsRatio);
            }

            protected override void AddResults(ref Int32 currentRow, Int32 col, IAmALEEP_LayerSet layerModel) {
                // Results are sorted by vehicle name, then engEvaluationLoad, then passes, which
                // groups each vehicle's rows in rising load order; the load shown in the row is
                // uEvaluationLoad.
                foreach (IAmALEEP_Result r in
                    from IAmALEEP_Result r in layerModel.Results
                    orderby
                       DataContext.Vehicles.Item(r.UID_Vehicle).Name,
                       r.engEvaluationLoad,
                       r.EvaluationPasses
                    select r) {
                    this.AddResultRow(ref currentRow, col, layerModel, r);
                }
            }
        }

        /// <summary>
        /// APE helper: its layer columns depend on whether the surface is flexible or unsurfaced or
        /// of another category, and it marks the controlling layer.
        /// </summary>
        private class APEEvalSectionListHelper : APELEEPEvalSectionListHelperBase<IAmAnAPE_LayerSet, IAmAnAPE_Layer> {
            internal APEEvalSectionListHelper(ReportEvaluationResults owner, IAmDaldaraDataContext dataContext) : base(owner, dataContext) {
            }

            protected override void OnAddAdditionalLayerColumnHeaders(IAmAnAPE_LayerSet layerModel, List<Object> columnNameList) {
                base.OnAddAdditionalLayerColumnHeaders(layerModel, columnNameList);
                // Flexible and unsurfaced sections show CBR, allowable load and allowable passes;
                // every other category shows K, effective K, flex strength, modulus and Poisson's
                // ratio. The value method repeats this test and this order.
                if (layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory ||
                        layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory) {
                    columnNameList.Add("CBR");
                    columnNameList.Add("Allowable Gross Load " + this.LoadUnits);
                    columnNameList.Add("Allowable Passes");
                }
                else {
                    columnNameList.Add("K");
                    columnNameList.Add("Computed Eff. K");
                    columnNameList.Add("Flex Strength " + this.PressureUnits);
                    columnNameList.Add("Modulus " + this.PressureUnits);
                    columnNameList.Add("Poisson's Ratio");
                }
                columnNameList.Add("Controlling Layer");
            }

            protected override void OnAddAdditionalLayerColumnValues(IAmAnAPE_LayerSet layerModel, IAmAnAPE_Layer theLayer, List<Object> layerValues) {
                base.OnAddAdditionalLayerColumnValues(layerModel, theLayer, layerValues);
                if (layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory ||
                    layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory) {
                    // Values of zero or less become empty strings, so the cell still takes up its
                    // column.
                    if (theLayer.CBR > 0) {
                        layerValues.Add(theLayer.CBR);
                    }
                    else {
                        layerValues.Add("");
                    }
                    if (theLayer.uLayerResultAllowableLoad > 0) {
                        layerValues.Add(theLayer.uLayerResultAllowableLoad);
                    }
                    else {
                        layerValues.Add("");
                    }
                    if (theLayer.LayerResultAllowablePasses > 0) {
                        // Allowable passes above 99999999 are capped at that value, so
                        // 1,500,000,000 is shown as 99999999.
                        if (theLayer.LayerResultAllowablePasses > 99999999) {
                            layerValues.Add(99999999);
                        }
                        else {
                            layerValues.Add(theLayer.LayerResultAllowablePasses);
                        }
                    }
                    else {
                        layerValues.Add("");
                    }
                }
                else {
                    if (theLayer.uKValue > 0) {
                        layerValues.Add(theLayer.uKValue);
                    } else {
                        layerValues.Add("");
                    }
                    // Effective K is written as it is, without the blank-on-zero rule used for the
                    // neighbouring values.
                    layerValues.Add(theLayer.uEffectiveK);
                    if (theLayer.uFlexStrength > 0) {
                        layerValues.Add(theLayer.uFlexStrength);
                    }
                    else {
                        layerValues.Add("");
                    }
                    if (theLayer.uModulus > 0) {
                        layerValues.Add(theLayer.uModulus);
                    }
                    else {
                        layerValues.Add("");
                    }
                    layerValues.Add(theLayer.PoissonsRatio);
                }
                // The layer whose UniqueID matches UID_ControllingLayer gets "X"; every other
                // layer gets an empty cell, so the column exists on each row.
                if (theLayer.UniqueID == layerModel.UID_ControllingLayer) {
                    layerValues.Add("X");
                }
                else {
                    layerValues.Add("");
                }
            }

            protected override void OnAfterGenerateSectionHeader(IAmAnAPE_LayerSet layerModel, ref Int32 currentRow) {
                base.OnAfterGenerateSectionHeader(layerModel, ref currentRow);
                currentRow++;
                Owner.AddRightAlignedItem(currentRow++, 1, "Traffic Area:", layerModel.FDR.TrafficArea.ToString());
                Owner.AddRightAlignedItem(currentRow++, 1, "Condition:", layerModel.FDR.ConditionValue);
                // Subgrade CBR/K is listed for every APE section, which the LEEP helper does not
                // do.
                Owner.AddRightAlignedItem(currentRow++, 1, "Subgrade CBR/K:", layerModel.GetSubgradeStrength());
                if (layerModel.UID_SurfaceTypeCategory == StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory) {
                    string rigidFailureCriteria;
                    // Maps the stored criteria code to its label. Only "Shatter Slab" changes
                    // wording, and any unrecognised or null code shows "Unknown".
                    switch (layerModel.UID_RigidCriteria) {
                        case "Complete Failure": rigidFailureCriteria = "Complete Failure"; break;
                        case "First Crack": rigidFailureCriteria = "First Crack"; break;
                        case "Shatter Slab": rigidFailureCriteria = "Shattered Slab"; break;
                        default: rigidFailureCriteria = "Unknown"; break;
                    }
                    Owner.AddRightAlignedItem(currentRow++, 1, "Rigid Failure Criteria:", rigidFailureCriteria);
                    if (layerModel.CalculateOverlays) {
                        Owner.AddRightAlignedItem(currentRow++, 1, "Overlay Flex Strength:", layerModel.uPCCOVFlexStrength);
                    }
                    Owner.AddRightAlignedItem(currentRow++, 1, "Joint Defl. Ratio:", layerModel.uJointDeflectionRatio);
                    Owner.AddRightAlignedItem(currentRow++, 1, "Cb:", layerModel.Cb);
                    Owner.AddRightAlignedItem(currentRow++, 1, "Cr:", layerModel.Cr);
                }
            }

            /// <summary>
            /// Uses the same ordering as the LEEP helper: vehicle name, then engEvaluationLoad,
            /// then passes.
            /// </summary>
            protected override void AddResults(ref Int32 currentRow, Int32 col, IAmAnAPE_LayerSet layerModel) {
                foreach (IAmAnAPE_Result r in
                    from IAmAnAPE_Result r in layerModel.Results
                    orderby
                       DataContext.Vehicles.Item(r.UID_Vehicle).Name,
                       r.engEvaluationLoad,
                       r.EvaluationPasses
                    select r) {
                    this.AddResultRow(ref currentRow, col, layerModel, r);
                }
            }
        }
    }
}
