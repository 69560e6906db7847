/*
 * Binds the vehicle combo box to the controller's selected vehicle and creates the bindings that
 * depend on it, each with this selector as parent: the minimum and maximum load labels, the ACN
 * chart and the load text box. Start fills the list and can preselect an item. Each selection
 * change passes the chosen item's ID to the controller, or an empty string when nothing is
 * selected.
 */
using SMS04AddIn.UI;

namespace obvoVan
{
    class VehicleSelectorHelper : ComboBox<ACNACRController, TrafficForms.ACNACRCharts>
    {
        internal VehicleSelectorHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, string toolTipText, BindingBase parent): base(controller, form.cboVehicleSelector, toolTipText, "", parent)
        {
            // Handle sliding scale of load values
            controller.AddBinding(new MinLoadHelper(controller, form, this));
            controller.AddBinding(new MaxLoadHelper(controller, form, this));
            // Chart showing the ACN/ACR values
            controller.AddBinding(new ACNBindingChart(this.controller, form, this));
            controller.AddBinding(new LoadToPlotHelper(controller, form, this));
        }
        internal void Start(object source, SMS04.ApplicationAddIns.ListItem controllingTraffic = null)
        {
            // The preselected item is chosen from within this source, so DataSource has to be set
            // before SelectedItem.
            ctl.DataSource = source;

            if (controllingTraffic != null)
            {
                ctl.SelectedItem = controllingTraffic;
            }

        }
        protected override void OnSelectedIndexChanged()
        {
            if (SelectedItem != null)
            {
                controller.SetSelectedVehicle(SelectedListItemUniqueID);
            }
            else
            {
                // An empty ID clears the controller's selected vehicle, for example when the list
                // has no items.
                controller.SetSelectedVehicle("");
            }
        }
    }
}
