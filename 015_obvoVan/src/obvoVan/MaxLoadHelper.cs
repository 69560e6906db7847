/*
 * Fills the maximum-load label with the selected vehicle's maximum load to one decimal place, in
 * kips or tonnes as the base class requests. The matching unit text is passed in for
 * lblMaxLoadUnits.
 */
using SMS04AddIn.UI;

namespace obvoVan
{
    class MaxLoadHelper : UnitsSensitiveLabel<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public MaxLoadHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, VehicleSelectorHelper parent) :
            base(controller, form.lblMaxLoad, "Vehicle maximum load", parent, form.lblMaxLoadUnits, "kips", "tonnes")
        {
        }
        protected override void ClearUIData()
        {
            ctl.Text = "";
        }
        protected override string OnGetUnitsSensitiveValue(BindingBase itemChanged, bool isEnglishUnits)
        {
            // Example: a maximum of 75000 kg shows as "75.0" when metric units are selected.
            if (isEnglishUnits)
                return controller.SelectedVehicle.MaximumLoadValue.Kips.ToString("F1");
            else
                return controller.SelectedVehicle.MaximumLoadValue.Tonnes.ToString("F1");
        }
    }
}
