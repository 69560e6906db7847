/*
 * Fills the minimum-load label with the selected vehicle's minimum load to one decimal place, in
 * kips or tonnes as the base class requests. The matching unit text is passed in for
 * lblMinLoadUnits.
 */
using SMS04AddIn.UI;

namespace obvoVan
{
    class MinLoadHelper : UnitsSensitiveLabel<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public MinLoadHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, VehicleSelectorHelper parent) :
            base(controller, form.lblMinLoad, "Vehicle minimum load", parent, form.lblMinLoadUnits, "kips", "tonnes")
        {
        }
        protected override void ClearUIData()
        {
            ctl.Text = "";
        }
        protected override string OnGetUnitsSensitiveValue(BindingBase itemChanged, bool isEnglishUnits)
        {
            // Example: a minimum of 40000 kg shows as "40.0" when metric units are selected.
            if (isEnglishUnits)
                return controller.SelectedVehicle.MinimumLoadValue.Kips.ToString("F1");
            else
                return controller.SelectedVehicle.MinimumLoadValue.Tonnes.ToString("F1");
        }
    }
}
