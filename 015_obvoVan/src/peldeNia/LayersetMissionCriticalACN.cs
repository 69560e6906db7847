/*
 * Connects a mission-critical aircraft panel to the controller's selected layerset, and recomputes
 * that layerset's mission ACN each time the displayed text is read.
 */
using obvoVan;
using pcToolsCore;

namespace peldeNia
{
    public class LayersetMissionCriticalACN: MissionCriticalACN
    {
        public LayersetMissionCriticalACN(EvaluationLEEP_APE_ControllerBase Controller,
            uscMissionCriticalAircraft panel, MissionCriticalLoad parent) : base(Controller, panel, parent)
        {
        }

        protected override IHaveMissionCriticalAircraft BoundObject
        {
            get
            {
                return (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset;
            }
        }

        protected override string StringValue
        {
            get
            {
                (controller as EvaluationLEEP_APE_ControllerBase).CalculateMissionACN();
                // One decimal place is shown, so 12.34 displays as "12.3". With no selected
                // layerset, the text is empty.
                return (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset?.MissionACN.ToString("F1") ?? "";
            }

            // Assigned text is ignored, so the value can only be computed.
            set
            { }
        }
    }
}
