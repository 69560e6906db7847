/*
 * Drop-down for the traffic area of the current pattern. It reloads its options on every change
 * notification, choosing the roadway list or the airfield list according to the pavement use. Its
 * value maps to UID_TPTrafficArea, and each selection change triggers a recalculation of the
 * controlling traffic with a grid update. Visibility and editing follow the operating mode.
 */
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;


namespace obvoVan
{
    internal class cmbTrafficArea : cmbPatternProperty
    {
        internal cmbTrafficArea(TrafficController Controller, TrafficForm Form, Label lbl, BindingBase cmbPatternType)
            : base(true, Controller, Form.cboTrafficArea, "", cmbPatternType, lbl)
        {
        }
        /// <summary>
        /// The list is reloaded before the base handler runs, so the base works against options
        /// that match the current pavement use.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.PavementUseIsRoadway)
            {
                loadStaticList(controller.TrafficAreaRoad);
            } else {
                loadStaticList(controller.TrafficAreaAirfield);
            }
            base.OnNotificationOfChange(ItemChanged);
        }
        protected override string stringValue
        {
            get
            {
                return controller.UID_TPTrafficArea;
            }
            set
            {
                controller.UID_TPTrafficArea = value;
            }
        }
        protected override void OnSelectedIndexChanged()
        {
            base.OnSelectedIndexChanged();
            controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridUpdates();
        }
        /// <summary>
        /// Editable in LayerSet_WhatIf, where the label's visibility is left as it was. In
        /// Evaluation_Edit it is shown for mixed patterns and editable only when header changes are
        /// allowed and the project does not prevent changes. In Design_Edit it is hidden, and the
        /// two view modes show it read-only with its label.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    ctl.Enabled = false;
                    Form.lblTrafficArea.Visible = ctl.Visible;
                    break;
                case TrafficController.Operating_Modes.Evaluation_Edit:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.AllowHeaderChanges && !controller.Project.PreventChanges;
                    Form.lblTrafficArea.Visible = controller.PatternTypeIsMixed;
                    break;
                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                    ctl.Visible = true;
                    ctl.Enabled = true;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    ctl.Visible = true;
                    ctl.Enabled = false;
                    Form.lblTrafficArea.Visible = true;
                    break;
            }
        }
    }
}
