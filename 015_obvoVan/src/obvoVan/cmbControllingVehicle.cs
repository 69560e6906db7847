/*
 * Drop-down for choosing the controlling vehicle by hand. It is filled only while automatic
 * detection is off. Whenever the auto-detect checkbox or the pattern vehicles grid changes, the
 * list is rebuilt from the controller's traffic items, keeping only those whose vehicle is in the
 * database. Choosing an entry sets the controlling traffic and saves the pending changes at once,
 * then refreshes the controlling grid. The value stored in each list item is a traffic unique ID,
 * not a vehicle ID.
 */
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;
using SMS04.ApplicationAddIns;

namespace obvoVan
{
    internal class cmbControllingVehicle : cmbPatternProperty
    {
        internal cmbControllingVehicle(TrafficController Controller, TrafficForm Form, Label lbl, BindingBase cmbPattern)
            : base(true, Controller, Form.cboControllingSelector, "", cmbPattern, null)
        {
            // Subscribes to both sources, so the list is rebuilt whenever the mode or the vehicle
            // list changes.
            controller.RequestNotificationOnChangeWithPending<chkAutoDetectControlling>(this);
            controller.RequestNotificationOnChangeWithPending<PatternVehiclesGridHelper>(this);
        }
        protected override string stringValue
        {
            get
            {
                // Returns an empty string, not null, when no controlling traffic is set.
                if (controller.ControllingTraffic != null) return (string)controller.ControllingTraffic.UID_TRFCUniqueID;
                return "";
            }
            set
            {
                // The value must be the unique ID of an item in controller.Traffic, because its
                // vehicle ID is looked up from that item. The change is saved right away, and the
                // grid is then recomputed from the saved state.
                string TrafficId = value;
                string vehicleId = controller.Traffic.FirstOrDefault(i => i.UID_TRFCUniqueID == TrafficId).UID_Vehicle;
                controller.changeControllingVehicle(TrafficId, vehicleId);
                controller.SavePendingChanges();
                controller.GetBinding<grdControllingHelperC1Flex>().ControllingTrafficWithGridUpdates();
            }
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (!controller.AutoDetectControlling)
            {
                // Traffic of a vehicle not in this database (Unknown-N in the grid) is not used in calculations, so it is not offered.
                List<pcToolsCore.ITrafficItem> traffic = controller.Traffic.Where(t => controller.DataContext.Vehicles.Dictionary().ContainsKey(t.UID_Vehicle)).ToList();
                ListItemMembers itemMembers = new ListItemMembers();
                foreach (pcToolsCore.ITrafficItem t in traffic)
                {
                    // Format "N" uses the culture's default of two decimals, so a load of 1234.5
                    // is shown as "1,234.50" in an English culture.
                    string name = t.Vehicle.Name + " (" + t.uLoad.ToString("N") + ")";
                    itemMembers.Add(new SMS04.ApplicationAddIns.ListItem(t.UID_TRFCUniqueID, name, ""));
                }
                itemMembers.PartNumberSort();
                LoadComboBox("Name", "UniqueID", itemMembers);
                // Set Loaded from Binding
                if (controller.ControllingTraffic != null) SelectedListItemUniqueID = controller.ControllingTraffic.UID_TRFCUniqueID;
            }
            // Runs in both modes, so the base handling still happens while automatic detection is
            // on and the list is left as it was.
            base.OnNotificationOfChange(ItemChanged);
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Visible only when both conditions hold. For example, with manual selection, in
            // Evaluation_Edit, and with a traffic pattern whose UID_PatternType is "1 - mixed",
            // the box is shown. With a single pattern value it is shown as long as selection is
            // manual and the result view is not open.
            bool b1 = !controller.AutoDetectControlling && !(controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult);
            bool b2 = controller.PatternTypeMode == TrafficController.PatternTypeModes.SinglePatternValue
                        || (controller.PatternTypeMode == TrafficController.PatternTypeModes.UseTrafficPatternValue
                        && controller.SelectedTrafficPattern != null && controller.SelectedTrafficPattern.UID_PatternType == "1 - mixed");
            ctl.Visible = b1 && b2;
        }
    }
}
