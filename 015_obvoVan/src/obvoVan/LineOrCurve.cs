/*
 * Binds the lines/curves radio buttons to the controller's LineMode flag. The constructor defaults
 * it to lines, and each click sets it from optLines and calls NotifyInterestedParties.
 */
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace obvoVan
{
    class LineOrCurve : NominalValueRadioButtons<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public LineOrCurve(ACNACRController controller, RadioButton[] group, string TooltipText, string UserVisibleErrorString, bool StartsEnabled, BindingBase parent, GroupBox gb) :
            base(controller, group, TooltipText, UserVisibleErrorString, StartsEnabled, parent, gb)
        {
            controller.LineMode = true;
        }
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            controller.LineMode = Form.optLines.Checked;
            NotifyInterestedParties();
        }
    }
}
