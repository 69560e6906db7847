using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;

namespace peldeNia
{
    /// <summary>
    /// Controller of the APE or LEEP evaluation screen (EvaluationLEEP_APE): the layer models of the
    /// project's APE or LEEP evaluations, their layers and the results of the selected vehicle.
    /// </summary>
    public class EvaluationLEEP_APE_Controller : EvaluationLEEP_APE_ControllerBase
    {
        private readonly pc07.Evaluation_Test_Types _testType;

        public EvaluationLEEP_APE_Controller(pc07.Evaluation_Test_Types testType)
        {
            _testType = testType;
        }

        internal bool IsLEEP => _testType == pc07.Evaluation_Test_Types.LEEP;

        internal pc07.Evaluation_Test_Types TestType => _testType;

        protected override pc07.Evaluation_Test_Types testType => _testType;

        protected override bool AllowEmptySectionSelection => false;

        /// <summary>
        /// APE evaluates unsurfaced (aggregate) layer models as well; LEEP only rigid and flexible ones.
        /// </summary>
        protected override bool AllowUnsurfaced => !IsLEEP;

        internal bool AllowsUnsurfaced => AllowUnsurfaced;

        protected override string PreferenceIDForIndependentModeSelectedProject =>
            IsLEEP ? EvaluationPreferenceIDs.LastLEEPProjectSelection : EvaluationPreferenceIDs.LastAPEProjectSelection;

        protected override string PreferenceIDForIndependentModeSelectedSection =>
            IsLEEP ? EvaluationPreferenceIDs.LastLEEPSectionSelection : EvaluationPreferenceIDs.LastAPESectionSelection;

        /// <summary>
        /// The evaluations of the project for this screen's test type.
        /// </summary>
        internal IEnumerable<IHaveFDR> Evaluations =>
            IsLEEP ? Project.APE_Leep.LEEPEvaluations.Cast<IHaveFDR>() : Project.APE_Leep.APEEvaluations.Cast<IHaveFDR>();

        internal IHaveFDR NewEvaluation() =>
            IsLEEP ? (IHaveFDR)Project.APE_Leep.LEEPEvaluationsCollection.AddNewItem() : Project.APE_Leep.APEEvaluationsCollection.AddNewItem();

        public override void OverlayCalcRigidPavementInformation()
        {
        }

        public override void KValueInformation()
        {
        }

        public override void RigidCriteriaInformation()
        {
        }

        public override void ReloadLayers()
        {
        }

        /// <summary>
        /// The layer types a new layer may take in the selected layer model, or that the given layer
        /// may be changed to.
        /// </summary>
        public override IEnumerable<LayerType> GetLayerTypes(ILayer seletedLayer = null, bool isAdd = true)
        {
            var layerset = SelectedLayerset;
            if (isAdd)
                return layerset.LayerTypesAllowed(layerset.BasicStructureType, layerset.IsRigid, IsDesign, AllowUnsurfaced);
            return layerset.LayerTypeChangesAllowed(seletedLayer, layerset.BasicStructureType, layerset.IsRigid, IsDesign);
        }

        /// <summary>
        /// Runs the analysis of the selected layer model against its traffic pattern and stores it.
        /// </summary>
        internal void Calculate(IProgress<Tuple<string, int>> progress, object errorLoggingKey)
        {
            SelectedLayerset.Calculate(TrafficPattern, progress, errorLoggingKey);
            ChangesExist = true;
            Save();
        }

        /// <summary>
        /// One row per result of the selected vehicle, heaviest load first; when the analysis
        /// considers frost, each result has a second row with its frost values.
        /// </summary>
        public override void SetResultsDatasource(DataGridView grid, Form form)
        {
            IEnumerable<IAmALEEP_or_APE_Result> results = IsLEEP
                ? ((IAmALEEP_LayerSet)SelectedLayerset).Get_Results_ByScenario(UID_Vehicle, "")
                : ((IAmAnAPE_LayerSet)SelectedLayerset).Get_Results_ByVehicle(UID_Vehicle, "").Cast<IAmALEEP_or_APE_Result>();
            var table = new DataTable("Results");
            table.Columns.Add("type");
            foreach (var name in new[] { "EvaluationLoad", "EvaluationPasses", "AGL", "AllowablePasses", "ACN", "PCN" })
                table.Columns.Add(name, typeof(double));
            table.Columns.Add("PCNString");
            foreach (var name in new[] { "ACNPCN", "MissionACNPCN", "AC_Overlay", "PCC_Unbonded_Overlay", "PCC_Partially_Bonded_Overlay", "PCC_Fully_Bonded_Overlay" })
                table.Columns.Add(name, typeof(double));

            bool frost = (SelectedLayerset.IsRigid || SelectedLayerset.IsFlexible) && SelectedLayerset.FDR.AnalysisShouldConsiderFrost && Project.EvidenceOfFrost;
            foreach (var r in results)
            {
                table.Rows.Add("Normal", r.uEvaluationLoad, r.EvaluationPasses, r.uAGL, r.AllowablePasses, r.ACN, r.PCN, r.PCNString, r.uACNPCN, r.uMissionACNPCN,
                    r.uAC_Overlay, r.uPCC_Unbonded_Overlay, r.uPCC_Partially_Bonded_Overlay, r.uPCC_Fully_Bonded_Overlay);
                if (frost)
                    table.Rows.Add("Frost", r.uEvaluationLoad, r.FrostEvaluationPasses, r.uFrost_AGL, r.Frost_AllowablePasses, r.Frost_ACN, r.Frost_PCN, r.Frost_PCNString,
                        DBNull.Value, r.uMissionACNPCN_Frost, r.uFrostAC_Overlay, r.uFrost_PCC_Unbonded_Overlay, r.uFrost_PCC_Partially_Bonded_Overlay, r.uFrost_PCC_Fully_Bonded_Overlay);
            }
            grid.DataSource = table;
        }

        public override void OnSelectedResultChanged(int resultIndex)
        {
        }
    }
}
