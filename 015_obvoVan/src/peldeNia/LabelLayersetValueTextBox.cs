/*
 * Provides bindings that show or edit numeric values of the selected layer set on the evaluation
 * form, together with a units label. SelectedLayersetNumericTextBox carries the shared behaviour:
 * a tooltip built from a prefix and a range message, validation against MinValue and MaxValue, and
 * visibility tied to CorrectLayerset, which is true for rigid layer sets. Subclasses override only
 * the range and the DoubleValue property that reads or writes the layer set or its FDR. The Cb and
 * Cr boxes are always read-only, refresh their text on Rebind and report values below the minimum
 * with a rubblization message. DepthOfFrostUnits fills its label with the selected layer set's
 * units text.
 */
using System;
using System.Windows.Forms;
using pcToolsCore;
using pc07.UI.Common;
using pc07;
using SMS04AddIn.UI;
using obvoVan;

namespace peldeNia
{
    /// <summary>
    /// The base label binding receives an empty caption string and true for its flag; subclasses
    /// set the label text themselves.
    /// </summary>
    public abstract class SelectedLayersetLabel : label<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public SelectedLayersetLabel(EvaluationLEEP_APE_ControllerBase Controller, Label ctl, String Text, BindingBase Parent) : 
            base(Controller, ctl, Text, "", true, Parent) {}
    }

    public class DepthOfFrostUnits : SelectedLayersetLabel
    {
        public DepthOfFrostUnits(EvaluationLEEP_APE_ControllerBase Controller, IHaveAPELEEPCommonControls form, BindingBase Parent) :
            base(Controller, form.DepthOfFrostUnitsLabel, "", Parent) { }

        /// <summary>
        /// Refreshes only while the label is empty or still shows the "xx." text, so a units string
        /// already shown is not rewritten on every notification.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            if (this.ctl != null)
            {
                if (ctl.Text == "" || ctl.Text == "xx.")
                {
                    this.OnUnitSystemChanged();
                }
            }
        }


        /// <summary>
        /// Public so it can be called when the unit system changes; sets the units text of the
        /// selected layer set, or an empty string when none is selected.
        /// </summary>
        public void OnUnitSystemChanged()
        {
            ctl.Text = controller.SelectedLayerset?.uDepthOfFrostUnits ?? "";            
        }
    }

    public abstract class SelectedLayersetNumericTextBox : TextBox<EvaluationLEEP_APE_ControllerBase, Form>
    {
        /// <summary>
        /// Kept so OnUnitSystemChanged can rebuild the tooltip with the same prefix.
        /// </summary>
        private readonly string _toolTipPrefix;

        public SelectedLayersetNumericTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox ctl, String ToolTipPrefix, BindingBase Parent) :
            base(Controller, ctl, "", "Evaluation Form", true, Parent)
        {
            _toolTipPrefix = ToolTipPrefix;
            // The tooltip is built once here from the current range; it is rebuilt only through
            // OnUnitSystemChanged.
            this.SetToolTip(ToolTipPrefix + ": " + ErrorMessage);
        }

        protected virtual double DoubleValue { get; set; }

        protected override String StringValue
        {
            // Returns an empty string with no selection, so subclasses' DoubleValue getters, which
            // dereference the layer set, are not reached.
            get
            { return (controller.SelectedLayerset == null) ? "" : DoubleValue.ToString(); }
            set
            {
                double newValue;
                if (Double.TryParse(value, out newValue) && controller.SelectedLayerset != null)
                {
                    DoubleValue = System.Convert.ToDouble(ctl.Text);
                    this.NotifyInterestedParties();
                }
            }
        }

        /// <summary>
        /// Double.Epsilon is the default minimum, standing for "greater than zero". Example: a
        /// minimum of 2 with a maximum of 10 yields "Must be between 2 and 10"; a minimum of 2 with
        /// no maximum yields "Must be greater than 2".
        /// </summary>
        protected virtual String ErrorMessage
        {
            get
            {
                if (MinValue == Double.Epsilon)
                {
                    if (MaxValue == Double.PositiveInfinity) { return "Must be greater than zero"; }
                    else { return "Must be between zero and " + MaxValue.ToString(); }
                }
                else
                {
                    if (MaxValue == Double.PositiveInfinity) { return "Must be greater than " + MinValue.ToString(); }
                    else { return "Must be between " + MinValue.ToString() + " and " + MaxValue.ToString(); }
                }
            }
        }

        protected virtual double MinValue { get { return Double.Epsilon; } }
        protected virtual double MaxValue { get { return Double.PositiveInfinity; } }
        /// <summary>
        /// Defaults to rigid layer sets only; false when nothing is selected.
        /// </summary>
        protected virtual bool CorrectLayerset { get { return this.controller.SelectedLayerset?.IsRigid ?? false; } }

        /// <summary>
        /// Hook for extra checks run before the range test; returning a non-empty message cancels
        /// validation with that message.
        /// </summary>
        protected virtual String OnBeforeValidate(double newNumericValue) { return ""; }

        /// <summary>
        /// Validation is skipped for hidden boxes and non-matching layer sets. Otherwise unparsable
        /// text cancels with ErrorMessage, the OnBeforeValidate message takes priority, and a value
        /// outside MinValue to MaxValue inclusive cancels with ErrorMessage.
        /// </summary>
        protected override String OnValidating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (CorrectLayerset == false || ctl.Visible == false) { return ""; }
            double newDouble = 0;
            if(Double.TryParse(ctl.Text, out newDouble))
            {
                String uiFeedback = OnBeforeValidate(newDouble);
                if (uiFeedback != "")
                {
                    e.Cancel = true;
                    return uiFeedback;
                }
                if (newDouble > MaxValue || newDouble < MinValue)
                {
                    e.Cancel = true;
                    return ErrorMessage;
                }
                return "";
            }
            else
            {
                e.Cancel = true;
                return ErrorMessage;
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Visibility and enabled state both follow CorrectLayerset; ReadOnly separately
            // follows AllowChanges.
            ctl.Visible = ctl.Enabled = this.CorrectLayerset;
            ctl.ReadOnly = !controller.AllowChanges;
        }

        public void OnUnitSystemChanged()
        {
            this.SetToolTip(_toolTipPrefix + ": " + ErrorMessage);            
        }
    }

    public class PCCStrengthTextBox : SelectedLayersetNumericTextBox
    {
        public PCCStrengthTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txtPCCStrength, 
            BindingBase Parent) :
            base(Controller, txtPCCStrength, @"PCC OV Flex Strength", Parent) { }

        /// <summary>
        /// Range limits come from the controller's defaultIDs, so the error message and tooltip
        /// follow those values.
        /// </summary>
        protected override double MinValue { get { return controller.defaultIDs.PCCOVFlexMin; } }
        protected override double MaxValue { get { return controller.defaultIDs.PCCOVFlexMax; } }

        protected override double DoubleValue
        {
            get { return controller.SelectedLayerset.uPCCOVFlexStrength; }
            set { controller.SelectedLayerset.uPCCOVFlexStrength = value; }
        }
    }
    public class PCCModulusTextBox : SelectedLayersetNumericTextBox
    {
        public PCCModulusTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txtPCCModulus, 
            BindingBase Parent) :
            base(Controller, txtPCCModulus, "PCC OV Modulus", Parent) { }

        protected override double MinValue { get { return controller.defaultIDs.PCCModulusMin; } }
        protected override double MaxValue { get { return controller.defaultIDs.PCCModulusMax; } }

        protected override double DoubleValue
        {
            get { return controller.SelectedLayerset.uPCCOVModulus; }
            set { controller.SelectedLayerset.uPCCOVModulus = value; }
        }
    }
    public abstract class CBCRTextBox : SelectedLayersetNumericTextBox
    {
        public CBCRTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txt, String ToolTipPrefix, BindingBase Parent) :
            base(Controller, txt, ToolTipPrefix, Parent)
        {
            // Set in the constructor and again in OnEnableAndVisibleCheck, because the base check
            // resets ReadOnly from AllowChanges.
            this.ctl.ReadOnly = true;
        }

        /// <summary>
        /// Reloads the displayed value from the FDR after each rebind, but only when a layer set is
        /// selected.
        /// </summary>
        public override void Rebind()
        {
            base.Rebind();
            if (controller.SelectedLayerset != null)
            {
                this.ctl.Text = DoubleValue.ToString();
            }
        }

        /// <summary>
        /// Runs before the range test, so a value below the minimum gets the rubblization message
        /// rather than the range message; for example, if the minimum were 0.75, entering 0.5 would
        /// show the rubblization message. Values above the maximum still fall through to
        /// ErrorMessage.
        /// </summary>
        protected override String OnBeforeValidate(double test)
        {
            if (test < MinValue) { return "Recommend rubblization due to low value."; }
            return base.OnBeforeValidate(test);
        }

        /// <summary>
        /// Applied after the base check so the box stays read-only even when AllowChanges is true.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Enabled = this.CorrectLayerset;
            this.ctl.ReadOnly = true;
        }
    }
    public class CBTextBox : CBCRTextBox
    {
        public CBTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txtCB,       
            BindingBase Parent) :
            base(Controller, txtCB, "Cb", Parent) { }

        protected override double MinValue { get { return controller.defaultIDs.CbMin; } }
        protected override double MaxValue { get { return controller.defaultIDs.CbMax; } }

        protected override double DoubleValue
        {
            get { return controller.SelectedLayerset.FDR.Cb; }
            set { controller.SelectedLayerset.FDR.Cb = value; }
        }
    }
    public class CRTextBox : CBCRTextBox
    {
        public CRTextBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.TextBox txtCR, 
            BindingBase Parent) :
            base(Controller, txtCR, "Cr", Parent) { }

        protected override double MinValue { get { return controller.defaultIDs.CrMin; } }
        protected override double MaxValue { get { return controller.defaultIDs.CrMax; } }

        protected override double DoubleValue
        {
            get { return controller.SelectedLayerset.FDR.Cr; }
            set { controller.SelectedLayerset.FDR.Cr = value; }
        }
    }
}
