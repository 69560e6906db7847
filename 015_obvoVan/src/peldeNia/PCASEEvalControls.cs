/*
 * Binds form controls to the layer set that the evaluation controller has selected.
 * PCASEStructureTypes copies the layer set's surface category onto three radio buttons. When the
 * user picks one, it writes the choice back and notifies other bindings, using a _loading flag so
 * its own refreshes are not taken as edits. NeedsRecalcLabel shows a fixed message while the layer
 * set is dirty. The mission-critical classes form a chain: each constructor registers the next
 * binding with the controller, and each binds to the selected layer set.
 */
using obvoVan;
using pcToolsCore;
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace peldeNia
{
    /// <summary>
    /// Surface type radio buttons (rigid, flexible, unsurfaced) for the selected layer set.
    /// </summary>
    public class PCASEStructureTypes : NominalValueRadioButtons<EvaluationLEEP_APE_ControllerBase, System.Windows.Forms.Form>
    {
        private RadioButton _optRigid;
        private RadioButton _optFlexible;
        private RadioButton _optAggregate;
        /// <summary>
        /// The same three buttons go to the base class through ctls and into the fields. All three
        /// start disabled, and this class later re-enables only rigid and flexible.
        /// </summary>
        public PCASEStructureTypes(EvaluationLEEP_APE_ControllerBase Controller, obvoVan.IHaveAPELEEPCommonControls Form, bool showAggregate, BindingBase Parent) :
            base(Controller, ctls(Form.RigidButton, Form.FlexibleButton, Form.UnsurfacedButton), "Available Surface Types", "APE/LEEP Eval Form", false, Parent)
        {
            _optRigid = Form.RigidButton;
            _optFlexible = Form.FlexibleButton;
            _optAggregate = Form.UnsurfacedButton;
            // this one is locked initially until we know for sure that it should be enabled.
            _optRigid.Enabled = _optFlexible.Enabled = _optAggregate.Enabled = false;
            // Unsurfaced does not appear by default
            _optAggregate.Visible = showAggregate;
        }

        private static RadioButton[] ctls(RadioButton optRigid, RadioButton optFlexible, RadioButton optAggregate)
        {
            return new RadioButton[] { optRigid, optFlexible, optAggregate };
        }

        /// <summary>
        /// Returns false when no layer set is selected, so the rigid and flexible buttons stay
        /// disabled.
        /// </summary>
        private bool canBeEvaluatedAsFlexibleOrRigid { get { return controller.SelectedLayerset?.CanBeEvaluatedAsFlexibleOrRigid ?? false; } }

        private bool _loading;

        /// <summary>
        /// Refreshes the buttons from the selected layer set. With no selection, each ?. gives
        /// null, the ?? turns it into false, and all three buttons end up unchecked.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)

        {
            // Setting Checked in code raises the check-changed event. While _loading is true,
            // OnRadioButtonCheckChanged ignores those events, so a refresh does not call the Set
            // methods or notify other bindings again.
            this._loading = true;
            _optRigid.Checked = ((IHaveSurfaceCategory)controller.SelectedLayerset)?.IsRigid ?? false;
            _optFlexible.Checked = ((IHaveSurfaceCategory)controller.SelectedLayerset)?.IsFlexible ?? false;
            _optAggregate.Checked = ((IHaveSurfaceCategory)controller.SelectedLayerset)?.IsUnsurfaced ?? false;
            this._loading = false;
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Both buttons need two things to be enabled: the controller must allow changes, and
            // the layer set must be able to be evaluated as flexible or rigid.
            _optRigid.Enabled = _optFlexible.Enabled = controller.AllowChanges && canBeEvaluatedAsFlexibleOrRigid;
        }

        /// <summary>
        /// Left empty so that a click does nothing here; changes are handled only through
        /// check-changed events.
        /// </summary>
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
        }

        protected override void OnRadioButtonCheckChanged(object sender, EventArgs e)
        {
            if (!this._loading)
            {
                // Only the first checked button in the order flexible, rigid, unsurfaced is
                // applied. If none is checked, no category is set, but the notification below
                // still runs.
                if (_optFlexible.Checked)
                {
                    ((IHaveSurfaceCategory)controller.SelectedLayerset).SetFlexible();
                }
                else if (_optRigid.Checked)
                {
                    ((IHaveSurfaceCategory)controller.SelectedLayerset).SetRigid();
                }
                else if (_optAggregate != null && _optAggregate.Checked)
                {
                    ((IHaveSurfaceCategory)controller.SelectedLayerset).SetUnSurfaced();
                }
                // Lets dependent bindings, such as the rigid and flexible workflows, recheck their
                // visibility after the category changes.
                NotifyInterestedParties();
            }
        }
    }

    /// <summary>
    /// Change notification and display for 'needs recalc' message.
    /// </summary>
    public class NeedsRecalcLabel : BindingHelperBase<EvaluationLEEP_APE_ControllerBase, Control, Form>
    {
        public NeedsRecalcLabel(EvaluationLEEP_APE_ControllerBase Controller, Control ctl,
            BindingBase Parent) : base(Controller, ctl, "", "", true, Parent)
        {
            ctl.Text = "The layer model has changed or has not been calculated.  Results will be shown after analysis is run.";
            // Indents the message 60 pixels from the left. The label stays hidden until the
            // visibility check shows it.
            ctl.Margin = new Padding(60, 0, 0, 0);
            ctl.Visible = false;
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Visible only when a layer set is selected and its SYS_Dirty flag is true. With no
            // selection, ?? gives false and the label hides.
            ctl.Visible = controller.SelectedLayerset?.SYS_Dirty ?? false;
        }
        protected override void ClearUIData()
        {
        }
    }
    public class LayersetUseMissionCriticalAircraft : UseMissionCriticalAircraft
    {
        public LayersetUseMissionCriticalAircraft(EvaluationLEEP_APE_ControllerBase Controller,
            uscMissionCriticalAircraft panel, BindingBase parent) : base(Controller,
                panel, parent)
        {
            // Registers the next link in the chain with this binding as its parent, so it is built
            // whenever this binding is built.
            controller.AddBinding<LayersetMissionCriticalAircraft>(new LayersetMissionCriticalAircraft(Controller, panel, this));
        }

        protected override IHaveMissionCriticalAircraft BoundObject
        {
            get
            {
                // The bound object is the controller's selected layer set, so the panel follows
                // the current selection.
                return (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset;
            }
        }
               
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // The panel shows only when the layer set's feature data record has the
            // Airfield use category. A null layer set compares as null, so the panel
            // hides.
            ctl.Visible = (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset?.FDR.SYS_FDRUseCategory ==
                          pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield;
                          
        }
    }
    public class LayersetMissionCriticalAircraft : MissionCriticalAircraft
    {
        public LayersetMissionCriticalAircraft(EvaluationLEEP_APE_ControllerBase Controller,
            uscMissionCriticalAircraft panel,
            UseMissionCriticalAircraft parent) : base(Controller, panel, parent)
        {
            // Continues the chain by registering the load binding with this binding as its parent.
            controller.AddBinding<LayersetMissionCriticalLoad>(new LayersetMissionCriticalLoad(Controller, panel, this));
        }
        protected override IHaveMissionCriticalAircraft BoundObject {
            get {
                return (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset;
            }
        }
    }

    public class LayersetMissionCriticalLoad : MissionCriticalLoad
    {
        public LayersetMissionCriticalLoad(EvaluationLEEP_APE_ControllerBase Controller,
            uscMissionCriticalAircraft panel,
            MissionCriticalAircraft parent) : base(Controller, panel, parent)
        {
            // Ends the chain by registering the ACN binding for the same panel.
            controller.AddBinding<LayersetMissionCriticalACN>(new LayersetMissionCriticalACN(Controller, panel, this));
        }

        protected override IHaveMissionCriticalAircraft BoundObject
        {
            get {
                // Like the other two links, this binds to the currently selected layer set.
                return (controller as EvaluationLEEP_APE_ControllerBase).SelectedLayerset;
            }
        }
    }
}
