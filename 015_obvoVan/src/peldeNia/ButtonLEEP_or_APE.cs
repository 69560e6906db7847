/*
 * Defines the shared base classes and concrete helpers that bind buttons, picture boxes and a
 * label on the LEEP/APE evaluation form to an EvaluationLEEP_APE_ControllerBase or
 * EvaluationReports_ControllerBase. The base classes fix the form caption string and flag passed
 * to the generic Button and Picturebox bases, so subclasses supply only the controller, control,
 * tooltip and parent binding. The layer-set-dependent bases enable their control from the
 * controller's AllowChanges flag and its SelectedLayerset. The concrete buttons either hand the
 * click to a controller method or show a fixed explanatory message box. ModulusFlexUnits refreshes
 * a units label from the selected layer set whenever its parent binding reports a change.
 */
using System;
using System.Windows.Forms;
using pc07.UI.Common;
using pc07;
using SMS04AddIn.UI;

namespace peldeNia
{
    public abstract class ButtonLEEP_or_APE : Button<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public ButtonLEEP_or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button ctl, String ToolTipText, BindingBase BindingBase) :
            base(Controller, ctl, ToolTipText, "Evaluation Form", false, BindingBase)
        {
        }
    }
    public abstract class PictureboxLEEP_or_APE : Picturebox<EvaluationLEEP_APE_ControllerBase, Form>
    {
        public PictureboxLEEP_or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.PictureBox ctl, String ToolTipText, BindingBase BindingBase) :
            base(Controller, ctl, ToolTipText, "Evaluation Form", false, BindingBase)
        {
        }
    }
    public abstract class ButtonReports : Button<EvaluationReports_ControllerBase, Form>
    {
        public ButtonReports(EvaluationReports_ControllerBase Controller, System.Windows.Forms.Button ctl, String ToolTipText, BindingBase BindingBase) :
            base(Controller, ctl, ToolTipText, "Evaluation Form", false, BindingBase)
        {
        }
    }
    public abstract class LayerSetScenarioDependentButton : ButtonLEEP_or_APE
    {
        public LayerSetScenarioDependentButton(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button ctl, String ToolTipText, BindingBase LayersetScenario) :
            base(Controller, ctl, ToolTipText, LayersetScenario)
        {
        }
        /// <summary>
        /// Re-evaluated by the binding framework; the control is usable only when edits are allowed
        /// and a layer set is selected, so with no selection it is always disabled.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            ctl.Enabled = controller.AllowChanges && (controller.SelectedLayerset != null);
        }
    }
    public abstract class LayerSetScenarioDependentPictureBox : PictureboxLEEP_or_APE
    {
        public LayerSetScenarioDependentPictureBox(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.PictureBox ctl, String ToolTipText, BindingBase LayersetScenario) :
            base(Controller, ctl, ToolTipText, LayersetScenario)
        {
        }
        /// <summary>
        /// Same rule as the button version: enabled only when AllowChanges is true and a layer set
        /// is selected.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            ctl.Enabled = controller.AllowChanges && (controller.SelectedLayerset != null);
        }
    }

    public class OverlayCalcRigidPavInfo : LayerSetScenarioDependentButton
    {
        public OverlayCalcRigidPavInfo(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button cmdOverlayCalcRigidPavInfo, 
           BindingBase Parent) :
            base(Controller, cmdOverlayCalcRigidPavInfo, "calculate overlay thickness", Parent) { }

        /// <summary>
        /// Awaits an already completed task, so the controller call runs synchronously on the UI
        /// thread before the method returns.
        /// </summary>
        protected async override System.Threading.Tasks.Task OnClickAsync(object sender, System.EventArgs e)
        {
            await System.Threading.Tasks.Task.CompletedTask;
            this.controller.OverlayCalcRigidPavementInformation();
        }

        /// <summary>
        /// Replaces the inherited rule so this help button stays enabled whenever a layer set is
        /// selected, whatever AllowChanges says.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            this.ctl.Enabled = (this.controller.SelectedLayerset != null);
        }
    }
    public class KValueInfo : LayerSetScenarioDependentButton
    {
        public KValueInfo(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button cmdKValueInfo, 
           BindingBase Parent) :
            base(Controller, cmdKValueInfo, "K Value Help", Parent) { }

        protected async override System.Threading.Tasks.Task OnClickAsync(object sender, System.EventArgs e)
        {
            await System.Threading.Tasks.Task.CompletedTask;
            this.controller.KValueInformation();
        }
    }
    public class SurfaceInfo : LayerSetScenarioDependentButton
    {
        public SurfaceInfo(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button cmdSurfaceInfo,
           BindingBase Parent) :
            base(Controller, cmdSurfaceInfo, "", Parent) { }

        /// <summary>
        /// Calls the base click handling first, then shows a fixed informational message; nothing
        /// on the controller or layer set is changed.
        /// </summary>
        protected async override System.Threading.Tasks.Task OnClickAsync(object sender, System.EventArgs e)
        {
            await System.Threading.Tasks.Task.CompletedTask;
            base.OnClick(sender, e);
            MessageBox.Show("For rigid structures, the Surface column indicates the layer where the tensile stress is going to be checked against the criteria. For flexible structures, the Surface column indicates the layer where the horizontal/tensile strain is going to be checked against the criteria.", "Surface Column", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
    public class SubgradeInfo : LayerSetScenarioDependentButton
    {
        public SubgradeInfo(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.Button cmdSubgradeInfo,
          BindingBase Parent) :
            base(Controller, cmdSubgradeInfo, "", Parent) { }

        /// <summary>
        /// Like SurfaceInfo: runs base click handling, then only shows a fixed message describing
        /// the Subgrade column.
        /// </summary>
        protected async override System.Threading.Tasks.Task OnClickAsync(object sender, System.EventArgs e)
        {
            await System.Threading.Tasks.Task.CompletedTask;
            base.OnClick(sender, e);
            MessageBox.Show("For rigid structures, the Subgrade column indicates what layer is used for PCN reporting.  For flexible structures, the Subgrade column indicates where the vertical strain is going to be checked against the criteria.", "Subgrade Column", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }

    // for PCC Strength & PCC Modulus
    public class ModulusFlexUnits : SelectedLayersetLabel
    {
        public ModulusFlexUnits(EvaluationLEEP_APE_ControllerBase Controller, Label lblPCCOVFlexStrength, BindingBase Parent) :
            base(Controller, lblPCCOVFlexStrength, "", Parent) { }

        /// <summary>
        /// The base handler runs first, then the text is reloaded from the selected layer set; with
        /// no selection the label is cleared to an empty string rather than left stale.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            ctl.Text = controller.SelectedLayerset?.uModulusFlexText ?? "";
        }
    }
}
