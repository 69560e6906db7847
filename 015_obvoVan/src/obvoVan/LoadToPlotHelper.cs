/*
 * Binds the load text box to the controller's LoadToPlot mass; the box holds a load in kips or
 * tonnes, depending on the controller's unit setting. The constructor creates the four
 * per-subgrade value labels as children of this binding and subscribes it to surface-type, ACN/ACR
 * and line/curve changes. A typed value is checked against the selected vehicle's load range, then
 * converted to a Mass and passed to the controller. Any change notification resets the box to the
 * vehicle's standard load.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using SMS04;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

namespace obvoVan
{
    class LoadToPlotHelper : TextBox<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public LoadToPlotHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, VehicleSelectorHelper parent) :
            base(controller, form.txtLoad, "Enter a load and then Tab to see ACN values for other than the standard vehicle load", "Selected load", true, parent)
        {
            controller.AddBinding(new CalculatedValueHelperA(controller, this.Form.lblSubgradeAValue, this));
            controller.AddBinding(new CalculatedValueHelperB(controller, this.Form.lblSubgradeBValue, this));
            controller.AddBinding(new CalculatedValueHelperC(controller, this.Form.lblSubgradeCValue, this));
            controller.AddBinding(new CalculatedValueHelperD(controller, this.Form.lblSubgradeDValue, this));

            controller.RequestNotificationOnChangeWithPending<SurfaceTypeGroup>(this);
            controller.RequestNotificationOnChangeWithPending<ACNOrACR>(this);
            controller.RequestNotificationOnChangeWithPending<LineOrCurve>(this);
        }
        protected override string StringValue { get { return ctl.Text; } set { ctl.Text = value; } }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Enabled only while a vehicle is selected, because every load limit below comes from
            // that vehicle.
            ctl.Enabled = controller.SelectedVehicle != null;
        }
        protected override bool AlwaysAllowChanges => true;

        protected override string OnValidating(object sender, CancelEventArgs e)
        {
            string results = "";
            // With no selected vehicle, the base validation is skipped and no error text is
            // returned.
            if (controller.SelectedVehicle != null)
            {
                results = base.OnValidating(sender, e);
                if (string.IsNullOrEmpty(results))
                {
                    double enteredValue;
                    if (double.TryParse(ctl.Text, out enteredValue))
                    {
                        Mass minLoad = controller.SelectedVehicle.MinimumLoadValue;
                        Mass maxLoad = controller.SelectedVehicle.MaximumLoadValue;
                        double minValue = controller.EnglishUnitsSelected ? minLoad.Kips : minLoad.Tonnes;
                        // The upper bound is 1.5 times the vehicle's maximum load in the displayed
                        // units, while the lower bound is the minimum load unscaled. For example,
                        // a maximum of 80.0 kips accepts entries up to 120.0.
                        double maxValue = controller.EnglishUnitsSelected ? maxLoad.Kips * 1.5 : maxLoad.Tonnes * 1.5;
                        if (enteredValue < minValue || enteredValue > maxValue)
                        {
                            results = $"Load must be between {minValue.ToString("F1")} and {maxValue.ToString("F1")}";
                        }
                        else
                        {
                            results = "";
                        }
                    }
                    else
                    {
                        // Covers any text that double.TryParse rejects, including an empty box.
                        results = "Load must be a number";
                    }
                }
            }
            return results;
        }
        protected override void OnValidated(object sender, EventArgs e)
        {
            base.OnValidated(sender, e);
            double gross;
            // Unparsable text leaves LoadToPlot unchanged and sends no notification. Parsed text
            // is multiplied by 1000, turning kips into pounds or tonnes into kilograms; for
            // example, 12.5 tonnes becomes a 12500 kg Mass.
            if (double.TryParse(ctl.Text, out gross))
            {
                // the displayed value is in kips or tonnes, depending on the selected units.
                controller.LoadToPlot = new Mass(gross * 1000.0, controller.EnglishUnitsSelected ? pcMassUnits.PoundAvoirdupois : pcMassUnits.Kilogram);
                NotifyInterestedParties();
            }
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (controller.SelectedVehicle != null)
            {
                // Every notification, including those from the surface-type, ACN/ACR and
                // line/curve groups, replaces a typed load with the vehicle's standard load.
                var load = controller.SelectedVehicle.StandardLoadValue;
                if (controller.EnglishUnitsSelected)
                {
                    ctl.Text = load.Kips.ToString("F1");
                    Form.lblStandardLoadUnits.Text = "kips";
                }
                else
                {
                    // user hasn't selected English units, so show the metric equivalent
                    ctl.Text = load.Tonnes.ToString("F1");
                    Form.lblStandardLoadUnits.Text = "tonnes";
                }
                // now update the header of the ACN/ACR labels
                Form.lblACNACRHeader.Text = controller.ACNMode ? "ACN" : "ACR";
                // Assigned before the base call, so the controller's plotted load already matches
                // the text box when the base handling runs.
                controller.LoadToPlot = load;
            }
            base.OnNotificationOfChange(ItemChanged);
        }
        internal void SetLoadValue(Mass newValue)
        {
            // Checks against the controller's displayable range rather than the vehicle limits
            // used during validation. A value outside that range is ignored with no message.
            if (newValue >= controller.MinimumDisplayableLoad && newValue <= controller.MaximumDisplayableLoad)
            {
                ctl.Text = controller.EnglishUnitsSelected ? newValue.Kips.ToString("F1") : newValue.Tonnes.ToString("F1");
                controller.LoadToPlot = newValue;
                NotifyInterestedParties();
            }
        }
    }
}
