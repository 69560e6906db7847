/*
 * Binds the ACN/ACR radio buttons to the controller's ACNMode flag. The flag defaults to ACN at
 * construction, and each click sets it from optACN before calling NotifyInterestedParties.
 */
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace obvoVan
{
    class ACNOrACR : NominalValueRadioButtons<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public ACNOrACR(ACNACRController controller, RadioButton[] group, string TooltipText, string UserVisibleErrorString, bool StartsEnabled, BindingBase parent, GroupBox gb) :
            base(controller, group, TooltipText, UserVisibleErrorString, StartsEnabled, parent, gb)
        {
            controller.ACNMode = true;
        }
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            controller.ACNMode = Form.optACN.Checked;
            NotifyInterestedParties();
        }

    }
}
