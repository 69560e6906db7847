using System.Windows.Forms;
using obvoVan;
using pcToolsCore;
using SMS04.ApplicationAddIns;

namespace peldeNia
{
    /// <summary>
    /// Controller base of the APE and LEEP evaluation screens: the traffic of the selected layer
    /// model, its comments and load transfer, and the vehicle whose results are shown. Each screen
    /// supplies its own results.
    /// </summary>
    public abstract class EvaluationLEEP_APE_ControllerBase : EvaluationWithLayerset_ControllerBase
    {
        /// <summary>
        /// The traffic pattern of the selected layer model, or null when there is none.
        /// </summary>
        public ITrafficPattern TrafficPattern
        {
            get
            {
                string uid = SelectedLayerset?.UID_TrafficPattern;
                return string.IsNullOrEmpty(uid) || Project == null ? null : Project.Traffic.PatternsCollection[uid];
            }
        }

        public ListItemMembers TrafficModeNames => DataContext.DropLists.TrafficModeList();

        /// <summary>
        /// The mode the traffic screen opens in from ViewTrafficPattern: layer set data when the
        /// controlling vehicle is calculated, evaluation editing otherwise.
        /// </summary>
        public TrafficController.Operating_Modes TrafficOperating_Mode { get; set; } = TrafficController.Operating_Modes.Evaluation_Edit;

        public void ViewTrafficPattern()
        {
            TrafficController traffic = TrafficOperating_Mode == TrafficController.Operating_Modes.Design_LayerSet_Data
                ? new TrafficController(Project, SelectedLayerset)
                : new TrafficController(TrafficOperating_Mode, SelectedLayerset.UID_TrafficPattern ?? "", Project);
            traffic.ShowTrafficDialog();
        }

        /// <summary>
        /// The comments of the selected layer model.
        /// </summary>
        public string Comments
        {
            get { return SelectedLayerset?.Comments ?? ""; }
            set { SelectedLayerset.Comments = value; }
        }

        public double LoadTransferFromDeflectionRatio(double jointDeflectionRatio)
        {
            return SelectedLayerset.PercentLoadTransferFromDeflectionRatio(jointDeflectionRatio);
        }

        public double JointDeflectionFromLoadTransfer(double percentLoadTransfer)
        {
            return SelectedLayerset.JointDeflectionRatioFromLoadTransfer(percentLoadTransfer);
        }

        /// <summary>
        /// Calculates the mission aircraft's ACN on the selected layer model and keeps it there.
        /// </summary>
        public void CalculateMissionACN()
        {
            var layerset = SelectedLayerset;
            if (layerset != null && !string.IsNullOrEmpty(layerset.UID_MissionVehicle))
                layerset.MissionACN = layerset.CalculateMissionVehicleACN(layerset.UID_MissionVehicle, layerset.engMissionLoad, toolName);
        }

        /// <summary>
        /// The vehicle whose results are shown; empty when none is selected.
        /// </summary>
        public string UID_Vehicle { get; set; } = "";

        /// <summary>
        /// The vehicles of the selected layer model's traffic, which have results.
        /// </summary>
        public System.Collections.Generic.List<VehicleListItems> ResultVehicleNames
        {
            get { return TrafficPattern?.GetVehicleListItems() ?? new System.Collections.Generic.List<VehicleListItems>(); }
        }

        /// <summary>
        /// Binds the results of the selected layer model for UID_Vehicle to the results grid.
        /// </summary>
        public abstract void SetResultsDatasource(DataGridView grid, Form form);

        /// <summary>
        /// Called with the index of the result row the user selected.
        /// </summary>
        public abstract void OnSelectedResultChanged(int resultIndex);
    }
}
