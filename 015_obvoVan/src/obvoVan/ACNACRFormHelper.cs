/*
 * Builds the ACN/ACR calculator dialog by attaching UI bindings to a shared ACNACRController and
 * then seeding it with a starting vehicle and surface type. The constructor registers the three
 * radio-button groups, the vehicle selector (which creates its own dependent bindings) and the
 * debug-report button. Startup must run after the constructor, because it fetches the selector and
 * surface-type bindings back from the controller by type.
 */
using System.Linq;
using System.Windows.Forms;
using SMS04AddIn.UI;
using pcToolsCore;

namespace obvoVan
{
    public class ACNACRFormHelper : BindingHelperForm<ACNACRController, TrafficForms.ACNACRCharts>
    {
        public ACNACRFormHelper(ACNACRController controller, TrafficForms.ACNACRCharts form, Button closeButton) : base(controller, form, "Display and calculate ACN/ACR values", "ACN/ACR Calculator", closeButton)
        {
            //Configure all UI binders here.
            // SurfaceTypeGroup is flexible vs rigid
            RadioButton[] SurfaceTypeRadioButtons = { Form.optFlex, Form.optRigid };
            controller.AddBinding(new SurfaceTypeGroup(controller, SurfaceTypeRadioButtons, "", "", true, this, Form.grpSurfaceType));
            // Line or curve
            RadioButton[] LineOrCurveRadioButtons = { Form.optLines, Form.optCurves };
            controller.AddBinding(new LineOrCurve(controller, LineOrCurveRadioButtons, "", "", true, this, Form.grpLineVCurve));
            // ACN or ACR
            RadioButton[] ACNACRRadioButtons = { Form.optACN, Form.optACR };
            controller.AddBinding(new ACNOrACR(controller, ACNACRRadioButtons, "", "", true, this, Form.grpCalculation));
            // Vehicle Selector
            controller.AddBinding(new VehicleSelectorHelper(controller, form, "Select a vehicle", this));
            // generate debug spreadsheet
            controller.AddBinding(new GenerateDebugSpreadsheetHelper(controller, form, this));
        }

        /// <summary>
        /// Exposes the protected Form to other classes in the same assembly.
        /// </summary>
        internal TrafficForms.ACNACRCharts TheForm { get { return Form; } }

        public void Startup(ITrafficItem controllingTraffic = null, bool surfaceTypeIsFlexible = true)
        {
            // Get the starting vehicle data
            var controllingVehicle = controllingTraffic?.Vehicle;
            var theListItems = base.controller.VehicleManager.Aircraft();
            SMS04.ApplicationAddIns.ListItem controllingListItem = null;
            if (controllingVehicle != null)
            {
                // A match needs both UniqueID and Name to agree. If nothing matches, or there is
                // no controlling traffic, the selector starts with no preselected item.
                controllingListItem = theListItems.Where(item => item.UniqueID == controllingVehicle.UniqueID && item.Name == controllingVehicle.Name).FirstOrDefault();
            }

            // The form holds the vehicle picker, so set up its combobox
            controller.GetBinding<VehicleSelectorHelper>().Start(theListItems, controllingListItem);
            // flexible vs rigid
            controller.GetBinding<SurfaceTypeGroup>().SurfaceIsFlexible = surfaceTypeIsFlexible;
        }
    }
}
