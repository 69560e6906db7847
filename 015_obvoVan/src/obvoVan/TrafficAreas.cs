/*
 * Binds a combo box to the traffic area of the current FDR record, with choices taken from the
 * record's AllowedTrafficArea. Because it subscribes to the surface-category helper, a category
 * change reloads the list. The stored traffic-area UID is then forced into the allowed set before
 * it is shown. Choosing an item writes that item's UniqueID back to the record.
 */
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System.Windows.Forms;
using pcToolsCore.StaticLibraryTypes;
using System.Linq;
using pcToolsCore;
using pc07.DS;
using System;

namespace obvoVan
{
    internal class TrafficAreas<ControllerType, FormType> : ComboBox<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal TrafficAreas(ControllerType c, uscEditFDR baseControl, PavementSurfaceCategory<ControllerType, FormType> surfaceCatHelper,  PavementUses<ControllerType, FormType> parent)
            : base(c, baseControl.cmbTrafficArea, "Traffic area for this section", "EditFDR", parent)
        {
            //when this pavement category changes, reload this combobox
            surfaceCatHelper.RequestNotificationOnChange(this);
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Disabled whenever no record is loaded.
            this.ctl.Enabled = this.controller.FDR != null;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            //load items into control
            base.OnNotificationOfChange(ItemChanged);

            //sanity check
            if (this.controller.FDR == null)
                return;

            // The options are enumerated several times below (ToArray, Any, Count, First), each
            // time from this same reference.
            var options = controller.FDR.AllowedTrafficArea;

            //reload the combobox
            this.ctl.Items.Clear();
            this.ctl.Items.AddRange(options.ToArray());

            //make sure current data is not set to a value outside of offered options
            if (string.IsNullOrEmpty(controller.FDR.UID_TrafficArea) || !options.Any(tt => tt.UniqueID == controller.FDR.UID_TrafficArea))
            {
                // A missing or no-longer-allowed UID becomes the first option's UID. If there are
                // no options it becomes "", which also skips the selection step below.
                controller.FDR.UID_TrafficArea = options.Count() > 0 ? options.First().UniqueID : "";
            }

            //update the control
            if (!string.IsNullOrEmpty(controller.FDR.UID_TrafficArea))
                this.SelectedItem = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertTrafficAreaUIDtoTrafficAreaType(
                    controller.FDR.UID_TrafficArea);
        }

        protected override void OnSelectedIndexChanged()
        {
            // Stores the UniqueID, the same key compared against the options when the list is
            // reloaded.
            controller.FDR.UID_TrafficArea = (this.SelectedItem as ITrafficAreaType).UniqueID;
        }
    }
}
