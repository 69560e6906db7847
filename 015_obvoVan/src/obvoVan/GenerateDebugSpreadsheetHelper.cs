/*
 * Binds the cmdDebugCalc button so that a click asks the controller to produce the ACN comparison
 * report.
 */
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace obvoVan
{
    class GenerateDebugSpreadsheetHelper : Button<ACNACRController, TrafficForms.ACNACRCharts>
    {
        internal GenerateDebugSpreadsheetHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, SMS04AddIn.UI.BindingBase parent) : base(controller, form.cmdDebugCalc, "", parent)
        {
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Forced hidden after the base check, whatever that check decided, so the button never
            // shows on the form.
            ctl.Visible = false;
        }
        protected override void OnClick(object sender, EventArgs e)
        {
            controller.GenerateACNComparisonReport();
        }
    }
}
