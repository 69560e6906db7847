/*
 * Maps a checkbox onto the controller's PreventDatabaseChanges flag. A click switches the
 * operating mode between Design_LayerSet_Data and LayerSet_WhatIf. It then reloads the traffic
 * area and subgrade category combo boxes under the new mode and revalidates every binding.
 */
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;
namespace obvoVan
{
    internal class chkPreventChanges : CheckBox<TrafficController, pc07.UI.Common.Forms.Traffic_Form>
    {
        internal chkPreventChanges(TrafficController Controller, pc07.UI.Common.Forms.Traffic_Form Form, BindingBase cmbTrafficPattern) : base(Controller, Form.chkPreventChanges, @"Allows ad-hoc pattern changes without the overwriting existing settings", "Traffic Form", true, cmbTrafficPattern)
        {
        }
        protected override bool BooleanValue
        {
            get
            {
                return controller.PreventDatabaseChanges;
            }
            set
            {
                controller.PreventDatabaseChanges = value;
            }
        }
        /// <summary>
        /// Only Design_LayerSet_Data leads to LayerSet_WhatIf. Every other mode, including
        /// LayerSet_WhatIf itself, leads back to Design_LayerSet_Data. The combo boxes are rebound
        /// after the mode changes because their enable and visibility rules depend on the mode.
        /// </summary>
        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
            if (controller.operating_Mode == TrafficController.Operating_Modes.Design_LayerSet_Data)
            {
                controller.operating_Mode = TrafficController.Operating_Modes.LayerSet_WhatIf;
                controller.GetBinding<cmbTrafficArea>().Rebind();
                controller.GetBinding<cmbSubgradeCategory>().Rebind();
            }
            else
            {
                controller.operating_Mode = TrafficController.Operating_Modes.Design_LayerSet_Data;
                controller.GetBinding<cmbTrafficArea>().Rebind();
                controller.GetBinding<cmbSubgradeCategory>().Rebind();
            }
            controller.ValidateAll();
        }
        /// <summary>
        /// The box is always hidden after the base check, whatever the mode.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = false;
        }
    }
}
