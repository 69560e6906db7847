/*
 * Adapts the library combobox binding so that subclasses only supply StringValue, and both
 * directions of syncing go through it. On a change notification the stored string becomes
 * SelectedValue, or blank when nothing is bound. A user selection is written back to StringValue
 * only while an object is bound.
 */
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    /// <summary>
    /// Combobox helper modified to work with the project controller.
    /// </summary>
    abstract internal class ComboboxHelper : ComboBox<ProjectValuesController, Form>
    {
        protected abstract string StringValue { get; set; }

        /// <summary>
        /// The first overload passes null for every button slot. The second forwards add, copy,
        /// delete, two auxiliary and rename buttons, and leaves the base's second button slot null.
        /// </summary>
        internal ComboboxHelper(ProjectValuesController controller, ComboBox ctl, string ToolTipText, BindingBase parent)
            : base(controller, ctl, ToolTipText, "Evaluation Manager", parent, null, null, null, null, null, null, null)
        {
        }

        internal ComboboxHelper(ProjectValuesController controller, ComboBox ctl, string ToolTipText, BindingBase parent, 
            Button Add, Button copy, Button delete, Button aux1 = null, Button aux2 = null, Button Rename = null)
            : base(controller, ctl, ToolTipText, "Evaluation Manager", parent, Add, null, copy, delete, aux1, aux2, Rename)
        {
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (this.ObjectBeingBound != null)
            {
                SelectedValue = StringValue;
            }
            else
            {
                SelectedValue = "";
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            if (this.ObjectBeingBound != null)
            {
                StringValue = SelectedStringValue;
            }
        }
    }
}
