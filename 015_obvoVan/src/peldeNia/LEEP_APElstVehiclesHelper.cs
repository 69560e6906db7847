/*
 * Keeps a WinForms list box of result vehicles in step with the controller. On each change
 * notification it reloads the items from controller.ResultVehicleNames and reselects the vehicle
 * the user last picked. It then runs the selection handler, which writes the chosen id into
 * controller.UID_Vehicle and notifies interested parties only when that id differs.
 * _lastUserSelectedVehicleUID outlives each reload so the pick survives, and an empty list clears
 * it.
 */
using pc07.UI.Common;
using pcToolsCore;
using SMS04;
using SMS04.ApplicationAddIns;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn;
using System;
using System.Windows.Forms;
using SMS04AddIn.UI;


namespace peldeNia
{
    public class LEEP_APElstVehiclesHelper : listBox<EvaluationLEEP_APE_ControllerBase, Form>
    {
        /// <summary>
        /// Id of the vehicle the user last picked, kept across reloads; set to empty when the list
        /// is empty or nothing is selected.
        /// </summary>
        private string _lastUserSelectedVehicleUID;

        public LEEP_APElstVehiclesHelper(EvaluationLEEP_APE_ControllerBase controller, ListBox lstVehicles, BindingBase Parent) : base(controller, lstVehicles, "select vehicle to see results", "LEEP/APE eval Form", true, Parent) { }

        public Object SelectedItem
        {
            get { return ctl.SelectedItem; }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // load the result vehicles
            base.LoadListBox("Name", "UniqueID", controller.ResultVehicleNames, true);

            if (base.ctl.Items.Count > 0)
            {

                // Now select the last used item that the user selected, if there was one
                if (!String.IsNullOrEmpty(_lastUserSelectedVehicleUID))
                {
                    // Items are matched on UniqueID; an item that is not a VehicleListItems gives
                    // null and never matches, and with no match the selection stays as LoadListBox
                    // left it.
                    foreach (var item in ctl.Items)
                    {
                        VehicleListItems listItem = item as VehicleListItems;
                        if (listItem?.UniqueID == _lastUserSelectedVehicleUID)
                        {
                            ctl.SelectedItem = item;
                            break;
                        }
                    }
                }
                // Do not invoke a base.NotifyInterestedParties() unless there's a change. 
                OnSelectedIndexChanged(new EventArgs());
            }
            else
            {
                base.OnNotificationOfChange(ItemChanged); // notifies listBox parent that it has no data
                // Clearing the remembered id means a later non-empty reload does not try to
                // restore a vehicle from an earlier list.
                _lastUserSelectedVehicleUID = "";
            }   
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // A null layer set gives null, which does not equal false, so the list is hidden both
            // when no layer set is selected and while it is dirty.
            ctl.Visible = ((controller.SelectedLayerset?.SYS_Dirty == false));
        }
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            try
            {
                if (ctl.SelectedItem != null){                
                    var SelectedVehicle = (pcToolsCore.VehicleListItems)ctl.SelectedItem;

                    string newID = SelectedVehicle.id;

                        
                    // Restoring the same vehicle after a reload leaves the id unchanged, so no
                    // second notification goes out.
                    if (newID != controller.UID_Vehicle) // throw away excess calls
                    {
                        controller.UID_Vehicle = newID;
                        _lastUserSelectedVehicleUID = newID;
                        NotifyInterestedParties();
                    }
                }
                else
                {
                    // With nothing selected, the data source and both ids are cleared together.
                    ctl.DataSource = null;
                    controller.UID_Vehicle = "";
                    _lastUserSelectedVehicleUID = "";
                }
            }
            catch (Exception ex)
            {
                // Exceptions here, including a failed cast of the selected item, go to the user's
                // error log instead of propagating.
                controller.DataContext.SMS.LogErrorToUser("APE Eval Form", ErrorLoggingKey, ex);
            }
        }
    }

}
