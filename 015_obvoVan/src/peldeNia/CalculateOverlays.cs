/*
 * Binds the "calculate overlays" checkbox to the CalculateOverlays flag of the controller's
 * selected layer set and hosts the overlay-related child helpers. When the owning form implements
 * IHaveAPELEEPCommonControls, the constructor registers a CalculateOverlaysWorkflow with the
 * controller, and OnChildHelpersToAdd attaches text boxes, unit labels and a help button for that
 * form's overlay controls with this checkbox as their parent. Changing the value writes the layer
 * set, asks the results grid binding to adjust its columns and notifies dependents so they
 * re-evaluate.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using pc07.UI.Common;
using pc07;
using pcToolsCore;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using obvoVan;

namespace peldeNia
{
    public class CalculateOverlays : CheckBox<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public CalculateOverlays(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.CheckBox chkCalculateOverlays, BindingBase LayerSetsListBox) :
            base(Controller, chkCalculateOverlays, "signals the desire to calculate overlays if checked", "APE/LEEP Eval Form", 
                true, LayerSetsListBox)
        {
            // The workflow is registered only when the form exposes the shared APE/LEEP overlay
            // controls; on any other form, or with no form, nothing is added.
            if ((this.Form != null) && (this.Form as IHaveAPELEEPCommonControls != null))
            {
                controller.AddBinding(new CalculateOverlaysWorkflow(this.controller, (this.Form as IHaveAPELEEPCommonControls).OverlayCalculationContainer, this));
            }
        }

        #region overrides

        /// <summary>
        /// Each helper is created with this checkbox as parent, so they receive its change
        /// notifications. ModulusFlexUnits is used twice, once for the strength units label and
        /// once for the modulus units label.
        /// </summary>
        protected override void OnChildHelpersToAdd(IList<BindingBase> childHelperList)
        {
            base.OnChildHelpersToAdd(childHelperList);
            if ((this.Form != null) && (this.Form as IHaveAPELEEPCommonControls != null))
            {
                IHaveAPELEEPCommonControls form = (IHaveAPELEEPCommonControls)Form;
                childHelperList.Add(new PCCStrengthTextBox(controller, form.OverlayFlexStrengthText, this));
                childHelperList.Add(new PCCModulusTextBox(controller, form.OverlayModulusText, this));
                childHelperList.Add(new ModulusFlexUnits(controller, form.OverlayFlexStrengthUnitsLabel, this));
                childHelperList.Add(new ModulusFlexUnits(controller, form.OverlayModulusUnitsLabel, this));
                childHelperList.Add(new OverlayCalcRigidPavInfo(controller, form.OverlayHelpButton, this));
            }
        }

        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);
            this.NotifyInterestedParties();
        }

        /// <summary>
        /// Overlays apply only to flexible or rigid layer sets, and only while changes are allowed;
        /// with no selection the checkbox is disabled.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            if (controller.SelectedLayerset != null)
            {
                ctl.Enabled = (controller.AllowChanges && (controller.SelectedLayerset.IsFlexible || controller.SelectedLayerset.IsRigid));
            }
            else
            {
                ctl.Enabled = false;
            }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            this.NotifyInterestedParties();

            if (ItemChanged == null || ItemChanged.ObjectBeingBound == null)
            {
                this.NotifyInterestedParties();
            }
        }

        /// <summary>
        /// Reads as unchecked when no layer set is selected. The setter does nothing with no
        /// selection or when the value is unchanged; otherwise it writes the flag, asks the
        /// LEEP_or_APEgrid_Results binding to adjust its columns for the layer set, then notifies
        /// dependents.
        /// </summary>
        protected override bool BooleanValue
        {
            get
            { return controller.SelectedLayerset != null && controller.SelectedLayerset.CalculateOverlays; }
            set
            {
                if (controller.SelectedLayerset != null && controller.SelectedLayerset.CalculateOverlays != value)
                {
                    controller.SelectedLayerset.CalculateOverlays = value;
                    this.controller.GetBinding<LEEP_or_APEgrid_Results>().AdjustColumnsForLayerset();
                    this.NotifyInterestedParties();
                }
            }
        }

        #endregion
    }
}
