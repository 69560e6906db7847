/*
 * Fills the vehicle/gross-weight combo box from the controller, creates the load, evaluation-point
 * and depth grids beneath it, and then selects the first entry. When the user picks another entry,
 * the controller is updated before other bindings are notified.
 */
using pc07.UI.Common;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;

namespace obvoVan
{
    class TrafficItemHelper : ComboBox<DetailedLEResultsController, DetailedLEResults>
    {
        private bool _loading;

        internal TrafficItemHelper(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent, 
            LECalculationMethodHelper method) 
            : base(controller, form.cboTrafficItem, "Select the vehicle/gross weight for analysis", DetailedLEResultsController.ErrorString, parent)
        {
            // While this is true, selection events fired as items are added are ignored.
            _loading = true;
            foreach (Tuple<IVehicle, Mass> aVehicleMass in controller.VehiclesAndMasses)
            {
                // A mass of 150.26 kips is listed as "Name - 150.3 kips"; metric shows tonnes,
                // rounded the same way.
                if (controller.DataContext.EnglishUnitsSelected)
                    ctl.Items.Add(string.Format("{0} - {1} kips", aVehicleMass.Item1.Name, Math.Round(aVehicleMass.Item2.Kips, 1)));
                else
                    ctl.Items.Add(string.Format("{0} - {1} tonnes", aVehicleMass.Item1.Name, Math.Round(aVehicleMass.Item2.Tonnes, 1)));
            }
            _loading = false;

            // With a single vehicle there is nothing to choose, so the box stays disabled.
            ctl.Enabled = ctl.Items.Count > 1;

            controller.AddBinding(new LoadGridHelper(controller, form, this));
            controller.AddBinding(new EvaluationPointsHelper(controller, form, this));
            controller.AddBinding(new DepthsGridHelper(controller, form, this, method));

            // set the current selected to the first item in the list.
            // This will also trigger redefinition of the downstream controls
            controller.SetSelectedVehicleAndMass(controller.VehiclesAndMasses[0]);
            SelectedIndex = 0; // just in case the above call doesn't happen
        }

        protected override void OnSelectedIndexChanged()
        {
            // Ignore all spurious change events generated during form initialization
            if (_loading)
                return;

            // Items were added in list order, so the combo index also indexes VehiclesAndMasses.
            // The controller is updated first, so it already holds the new selection when
            // NotifyInterestedParties runs.
            controller.SetSelectedVehicleAndMass(controller.VehiclesAndMasses[ctl.SelectedIndex]);
            NotifyInterestedParties();
        }
    }
}
