/*
 * Binds four controls on a uscMissionCriticalAircraft panel to an IHaveMissionCriticalAircraft
 * object that each derived class supplies through BoundObject. These are a use-aircraft checkbox,
 * an aircraft combo box, a load text box and an ACN text box. Each constructor passes the previous
 * binding in the chain as its parent. The use flag controls whether the load panel is shown. The
 * selected aircraft fills in the mission vehicle and its standard load. The ACN panel appears only
 * once both are set.
 */
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using SMS04;
using peldeNia;
using pcToolsCore;

namespace obvoVan
{
    public abstract class UseMissionCriticalAircraft : CheckBox<Evaluation_ControllerBase, Form>
    {
        protected abstract IHaveMissionCriticalAircraft BoundObject { get; }
        public UseMissionCriticalAircraft(Evaluation_ControllerBase Controller, uscMissionCriticalAircraft panel, BindingBase parent) 
            : base(Controller,panel.UseAircraft, "","",true,parent)                    
        {
            
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Set after the base check, so edit permission comes from the controller's
            // AllowChanges.
            ctl.Enabled = controller.AllowChanges;
        }
        protected override bool BooleanValue
        {
            // With no bound object the box reads as unchecked, and the setter does nothing.
            get => BoundObject?.UseMissionAircraft ?? false;
            set
            {
                if (BoundObject != null)
                {
                    BoundObject.UseMissionAircraft = value;
                }
            }
        }
    }
    public abstract class MissionCriticalAircraft : ComboBox<Evaluation_ControllerBase, Form>
    {
        private System.Windows.Forms.Control _AircraftWorkflow;
        protected abstract IHaveMissionCriticalAircraft BoundObject { get; }
        public MissionCriticalAircraft(Evaluation_ControllerBase Controller, uscMissionCriticalAircraft panel, UseMissionCriticalAircraft parent) 
            : base(Controller, panel.Aircraft, "", "", parent)
        {
            _AircraftWorkflow = panel.AircraftLoadPanel;
            // The list shows each aircraft's Name and uses its UniqueID as the selected value.
            BindingBase.LoadComboBox("Name", "UniqueID", ctl, controller.DataContext.Vehicles.Aircraft());
        }


        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // A missing object or vehicle id selects the empty string.
            SelectedValue = BoundObject?.UID_MissionVehicle ?? "";
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // A null bound object hides the load panel, the same as an unchecked use flag.
            _AircraftWorkflow.Visible = BoundObject?.UseMissionAircraft ?? false;
            _AircraftWorkflow.Enabled = controller.AllowChanges;
        }
        protected override void OnSelectedIndexChanged()
        {
            if (BoundObject != null)
            {
                BoundObject.UID_MissionVehicle = SelectedListItemUniqueID;

                // If the id matches no vehicle, the load is set to 0; otherwise it takes the
                // standard load's EnglishValue.
                BoundObject.engMissionLoad = controller.DataContext.Vehicles.Item(SelectedListItemUniqueID)?.StandardLoadValue.EnglishValue ?? 0;
            }
        }
    }
    public abstract class MissionCriticalLoad : TextBox<Evaluation_ControllerBase, Form>
    {
        private Label _LoadUnits;
        protected abstract IHaveMissionCriticalAircraft BoundObject { get; }
        public MissionCriticalLoad(Evaluation_ControllerBase Controller, uscMissionCriticalAircraft panel, MissionCriticalAircraft parent) 
            : base(Controller, panel.AircraftLoad, "", "", true, parent)
        {
            _LoadUnits = panel.AircraftLoadUnits;
            // Called here so the units label is filled from the start; it is public so it can be
            // called again later.
            OnUnitSystemChanged();
        }
        public void OnUnitSystemChanged()
        {
            _LoadUnits.Text = controller.DataContext.UnitsText.Load;
        }

        protected override string StringValue
        {
            // N0 rounds to a whole number with group separators in the current culture, e.g.
            // 1234.6 shows as "1,235" in en-US.
            get => BoundObject?.uMissionLoad.ToString("N0") ?? "";
            set
            {
                // Text that does not parse leaves the stored load unchanged and notifies no one.
                if (double.TryParse(value, out double number))
                {
                    if (BoundObject != null)
                    {
                        BoundObject.uMissionLoad = number;
                        NotifyInterestedParties();
                    }
                }
            }
        }
    }
    public abstract class MissionCriticalACN : TextBox<Evaluation_ControllerBase, Form>
    {
        private Control _ACNWorkflow;
        protected abstract IHaveMissionCriticalAircraft BoundObject { get; }
        public MissionCriticalACN(Evaluation_ControllerBase Controller, uscMissionCriticalAircraft panel, MissionCriticalLoad parent) 
            : base(Controller,panel.ACN, "","",true,parent)
        {
            _ACNWorkflow = panel.AircraftACNPanel;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // The panel is shown only when the use flag is true and a vehicle id is set; true with
            // "" hides it.
            _ACNWorkflow.Visible = (BoundObject?.UseMissionAircraft ?? false) & ((BoundObject?.UID_MissionVehicle ?? "") != "");
            this.OnBindingCurrentChanged(null, null);
        }
    }
}
