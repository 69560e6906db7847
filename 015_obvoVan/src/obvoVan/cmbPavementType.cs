/*
 * Drop-down for the pavement surface category of the current pattern. Its options come from the
 * controller's static list of traffic surface categories, and its value is read from and written
 * to UID_TPPavementSurfaceCategory. Each selection change triggers a recalculation of the
 * controlling traffic with a grid update. The operating mode decides whether the box and its label
 * are shown and whether the box can be edited.
 */
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;
using ListItem = SMS04.ApplicationAddIns.ListItem;

namespace obvoVan
{
    internal class cmbPavementType : cmbPatternProperty
    {
        internal cmbPavementType(TrafficController Controller, TrafficForm Form, Label lbl, BindingBase cmbPattern)
            : base(true, Controller, Form.cboPavementType, "",cmbPattern, Form.PavementTypeLabel)
        {
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
        }
        /// <summary>
        /// The base handles the selection change first, then the controlling traffic is
        /// recalculated.
        /// </summary>
        protected override void OnSelectedIndexChanged()
        {
            base.OnSelectedIndexChanged();
            controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridUpdates();
        }
        /// <summary>
        /// Shown read-only with its label in Design_LayerSet_Data, Evaluation_ViewCalculatedResult
        /// and LayerSet_WhatIf, and fully hidden in Design_Edit. It is editable only in
        /// Evaluation_Edit, and there only when header changes are allowed and the project does not
        /// prevent changes. Any other mode keeps the base settings.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    ctl.Enabled = false;
                    Form.PavementTypeLabel.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    ctl.Visible = true;
                    ctl.Enabled = false;
                    Form.PavementTypeLabel.Visible = true;
                    break;
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    ctl.Visible = true;
                    ctl.Enabled = false;
                    Form.PavementTypeLabel.Visible = true;
                    break;
                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                    ctl.Visible = true;
                    ctl.Enabled = false;
                    Form.PavementTypeLabel.Visible = true;
                    break;
                case TrafficController.Operating_Modes.Evaluation_Edit:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.AllowHeaderChanges && !controller.Project.PreventChanges;
                    Form.PavementTypeLabel.Visible = controller.PatternTypeIsMixed;
                    break;
            }
        }

        /// <summary>
        /// The options do not depend on the selected pattern. They are taken straight from the
        /// controller's surface category list.
        /// </summary>
        protected override void LoadStaticMembers()
        {
            List<ListItem> m = controller.TrafficSurfaceCategories;
            loadStaticList(m);
        }

        protected override string stringValue
        {
            get
            {
                return controller.UID_TPPavementSurfaceCategory;
            }
            set
            {
                controller.UID_TPPavementSurfaceCategory = value;
            }
        }
    }
}
