/*
 * Binds a checkbox to the controller's choice between detecting the controlling vehicle
 * automatically and selecting it manually. Changing the value notifies the bindings that listen to
 * it, and the combo box for the controlling vehicle is registered as one of them. In manual mode
 * editing of the first column of the pattern vehicles grid is turned on. In automatic mode the
 * controlling traffic is recalculated and the grid is updated. Visibility, and the hint label
 * beside the box, depend on the operating mode and on whether the pattern type is mixed.
 */
using SMS04AddIn.UI;
using System;
using System.Linq;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;


namespace obvoVan
{
    internal class chkAutoDetectControlling : SMS04AddIn.UI.CheckBox<TrafficController, pc07.UI.Common.Forms.Traffic_Form>
    {
        /// <summary>
        /// The label next to the controlling-vehicle selector. It is shown only while manual
        /// selection is possible.
        /// </summary>
        private Label infoLabel;
        internal chkAutoDetectControlling(TrafficController Controller, pc07.UI.Common.Forms.Traffic_Form Form, BindingBase cmbPatternType) : base(Controller, Form.chkAutoDetectControlling, @"Controls manual selection versus automatic calculation. If disabled the user can select the controlling vehicle from above by double-clicking a vehicle name above", "Traffic Form", true, cmbPatternType)
        {
            infoLabel = Form.lblControllingSelector;
        }

        /// <summary>
        /// Refreshes from the binding only for mixed patterns. The base notification handler is not
        /// called, so for other pattern types a change notification has no effect here.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.PatternTypeIsMixed)
            {
                base.OnBindingCurrentChanged(null, null);
            }
        }
        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
        }
        protected override bool BooleanValue
        {
            get
            {
                return controller.AutoDetectControlling;
            }
            set
            {
                // The new value is stored and listeners are notified before the grid is touched,
                // so both grid calls below see the updated mode.
                controller.AutoDetectControlling = value; 
                NotifyInterestedParties();
                if (!controller.AutoDetectControlling)
                {
                    // This branch runs only when value is false, so !value is true and editing of
                    // the first grid column is turned on.
                    controller.GetBinding<PatternVehiclesGridHelper>().SetColumnEdit(0, !value);
                }
                else
                {
                    controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridUpdates();
                }
            }
        }
        /// <summary>
        /// Hidden with its label in the three design and result modes. In LayerSet_WhatIf and
        /// Evaluation_Edit it is shown only for mixed patterns, and the label is shown only when
        /// manual selection is also active. Any other mode keeps what the base set.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    ctl.Visible = false;
                    infoLabel.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    infoLabel.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    ctl.Visible = false;
                    infoLabel.Visible = false;
                    break;
                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                case TrafficController.Operating_Modes.Evaluation_Edit:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.PatternTypeIsMixed;
                    infoLabel.Visible = controller.PatternTypeIsMixed && !controller.AutoDetectControlling;
                    break;
            }
        }

        protected override void OnBindingCurrentChanged(object sender, EventArgs e)
        {
            base.OnBindingCurrentChanged(sender, e);
        }
    }
}
