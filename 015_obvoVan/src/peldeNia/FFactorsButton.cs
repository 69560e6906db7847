/*
 * Shows the F factors for the selected layer set's traffic in a dialog. The button is shown only
 * for rigid layer sets that have overlay calculation turned on and is enabled only when the
 * controller reports all inputs valid. On click it looks up the layer set's traffic pattern and
 * picks one of two FFactors overloads according to the pattern type, then passes the first table
 * of the result to the viewer. Any exception is reported through the data context's error logging
 * instead of escaping.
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
    public class FFactorsButton : SMS04AddIn.UI.Button<EvaluationLEEP_APE_ControllerBase, Form>
    {
        /// <summary>
        /// Set once in the constructor and passed to both FFactors overloads.
        /// </summary>
        bool _isLE;

        public FFactorsButton(EvaluationLEEP_APE_ControllerBase controller, Button ffactorButton, SMS04AddIn.UI.BindingBase parent,
            bool isLE)
            : base(controller, ffactorButton,
            "Show F Factors (used for calculating overlay) for vehicles",
            parent)
        {
            _isLE = isLE;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // With no layer set the button is both hidden and disabled, and the later checks,
            // which dereference the selection, are skipped.
            if (controller.SelectedLayerset == null)
            {
                ctl.Visible = ctl.Enabled = false;
                return;
            }

            ctl.Visible = controller.SelectedLayerset.CalculateOverlays && controller.SelectedLayerset.IsRigid;
            ctl.Enabled = controller.AllValid;
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            try
            {
                ILayerSet ls = controller.SelectedLayerset;
                ITrafficPattern tp = controller.Project.Traffic.PatternsCollection[ls.UID_TrafficPattern];
                DataSet results;
                // An individual pattern computes factors over the whole pattern; any other type
                // first finds the controlling vehicle, then computes factors for that single
                // vehicle.
                if (tp.UID_TPPatternType == "0 - individual")
                {
                    results = ls.FFactors(tp, ls.FDR.UID_TrafficArea, _isLE);
                }
                else
                {
                    double vcF = 0;
                    double testAxleLoad = 0;
                    String uidVehicle = "";
                    // Fills uidVehicle, vcF and testAxleLoad through ref parameters; vcF is then
                    // converted from kilograms to pounds before use.
                    ls.GetControllingVehicleForEvaluation(tp, ref uidVehicle, ref vcF, ref testAxleLoad);
                    vcF = Units.Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, vcF);
                    results = ls.FFactors(controller.DataContext.Vehicles.Item(uidVehicle), vcF, testAxleLoad, ls.FDR.UID_TrafficArea, _isLE);
                }
                DataTableViewer.ShowFFactorsDialog(results.Tables[0], controller.EnglishUnitsSelected);
            }
            catch (System.Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Showing F Factors", ErrorLoggingKey, ex);
            }
        }
    }
}
