/*
 * Shows pass-to-coverage ratio and coverage values for the selected layer set in a dialog. The
 * button is visible for rigid or flexible layer sets and enabled only when the controller reports
 * all inputs valid. On click it looks up the layer set's traffic pattern; an individual pattern is
 * evaluated as a whole, while any other type is first reduced to its controlling vehicle and test
 * axle load. The first table of the result goes to the viewer, and exceptions are reported through
 * the data context's error logging.
 */
using System;
using System.Text;
using System.Windows.Forms;
using pc07.UI.Common;
using pcToolsCore;
using pc07;
using obvoVan;
using SMS04;
using System.Data;
using SMS04AddIn.ORMapping;

namespace peldeNia
{
    public class PCRButton : SMS04AddIn.UI.Button<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public PCRButton(EvaluationLEEP_APE_ControllerBase controller, Button pcrButton, SMS04AddIn.UI.BindingBase parent)
            : base(controller, pcrButton,
            "Show pass-to-coverage ratio and coverage for vehicles",
            parent) { }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // Hides and disables the button with no selection, returning before the checks that
            // dereference the layer set.
            if (controller.SelectedLayerset == null)
            {
                ctl.Visible = ctl.Enabled = false;
                return;
            }

            ctl.Visible = controller.SelectedLayerset.IsRigid || controller.SelectedLayerset.IsFlexible;
            ctl.Enabled = controller.AllValid;
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            try
            {
                ILayerSet ls = controller.SelectedLayerset;
                ITrafficPattern tp = controller.Project.Traffic.PatternsCollection[ls.UID_TrafficPattern];
                DataSet results;
                if (tp.UID_TPPatternType == "0 - individual")
                {
                    results = ls.PassToCoverageRatioAndCoverage(tp, ls.FDR.UID_TrafficArea);
                }
                else
                {
                    double vcF = 0;
                    double testAxleLoad = 0;
                    String uidVehicle = "";
                    // Fills the controlling vehicle id, vcF and test axle load through ref
                    // parameters; only the vehicle and test axle load are passed to the coverage
                    // calculation.
                    ls.GetControllingVehicleForEvaluation(tp, ref uidVehicle, ref vcF, ref testAxleLoad);
                    vcF = Units.Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, vcF);
                    results = ls.PassToCoverageRatioAndCoverage(controller.DataContext.Vehicles.Item(uidVehicle), 
                        testAxleLoad, ls.FDR.UID_TrafficArea);
                }
                DataTableViewer.ShowPCRDialog(results.Tables[0]);
            }
            catch (System.Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Showing F Factors", ErrorLoggingKey, ex);
            }
        }
    }
}
