/*
 * Binds the flexible/rigid radio buttons to the controller's SurfaceTypeIsFlexible flag, which
 * defaults to flexible. A click updates the flag and calls NotifyInterestedParties. The
 * SurfaceIsFlexible property lets code set the flag and both buttons together.
 */
using System;
using System.Windows.Forms;
using SMS04AddIn.UI;

namespace obvoVan
{
    class SurfaceTypeGroup : NominalValueRadioButtons<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public SurfaceTypeGroup(ACNACRController controller, RadioButton[] group, string TooltipText, string UserVisibleErrorString, bool StartsEnabled, BindingBase parent, GroupBox gb) : 
            base(controller, group, TooltipText, UserVisibleErrorString, StartsEnabled, parent, gb)
        {
            controller.SurfaceTypeIsFlexible = true;
        }
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            controller.SurfaceTypeIsFlexible = Form.optFlex.Checked;
            NotifyInterestedParties();
        }
        internal bool SurfaceIsFlexible
        {
            get { return controller.SurfaceTypeIsFlexible; }
            set 
            { 
                // Both buttons are set explicitly so the UI matches the flag. Unlike a click, this
                // setter does not call NotifyInterestedParties.
                controller.SurfaceTypeIsFlexible = value;
                Form.optFlex.Checked = value;
                Form.optRigid.Checked = !value;
            }
        }
    }
}
