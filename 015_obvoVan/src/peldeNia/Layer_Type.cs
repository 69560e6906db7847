/*
 * Drives two linked combo boxes. Layer_Type lists the layer types of the controller's selected
 * layerset, and choosing one makes its Material_Type reload the materials for that layer type.
 * Material_Type starts disabled, is enabled once it has been filled, and enables the add button
 * when a material is chosen. Layer_Type creates Material_Type with itself as parent and registers
 * it with the controller. Calling Start performs the first fill.
 */
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Linq;
using System.Windows.Forms;
using pc07;
using pcToolsCore.StaticLibraryTypes;

namespace peldeNia
{
    /// <summary>
    /// Controls the layer combobox
    /// </summary>
    public class Layer_Type : ComboBoxProject<EvaluationWithLayerset_ControllerBase, Form>
    {
        private Material_Type _Material_Type;
        private ComboBox _layerMaterialTypeComboBox;
        public Layer_Type(EvaluationWithLayerset_ControllerBase Controller,Form Form, ComboBox layerLayerTypeComboBox, ComboBox layerMaterialTypeComboBox, Button addbutton, BindingBase Parent) 
            : base(Controller, layerLayerTypeComboBox, "Add new layer", "", Parent)
        {

            _layerMaterialTypeComboBox = layerMaterialTypeComboBox;
            // The material binding gets this layer binding as its parent and is registered with
            // the controller here, so the caller only registers Layer_Type.
            _Material_Type = new Material_Type(controller, Form, layerMaterialTypeComboBox, addbutton, this);
            controller.AddBinding(_Material_Type);
            
        }

        public override object ObjectBeingBound => controller.SelectedLayerset;

        /// <summary>
        /// Runs the change handler with null so the layer list is filled once at start.
        /// </summary>
        public void Start(){
            OnNotificationOfChange(null);
        }
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            // The list is always cleared but refilled only when a layerset is selected, so with no
            // layerset the combo is empty.
            ctl.Items.Clear();
            if (controller.SelectedLayerset != null)
                ctl.Items.AddRange(controller.GetLayerTypes(null, true).ToArray());
        }

        protected override void OnSelectedIndexChanged()
        {
            if (ctl.SelectedItem == null) return;

            // The selected item is treated as a ListItem, and its UniqueID is converted to a layer
            // type ID before the material list is reloaded for it.
            var layerType = LayerTypes.DBUID2Id(((ListItem)ctl.SelectedItem).UniqueID);
            // refresh material combobox
            _Material_Type.RefreshMaterialIDs(layerType);

        }

    }

    /// <summary>
    /// Controls the material combobox Selected a material type
    /// </summary>
    public class Material_Type : ComboBoxProject<EvaluationWithLayerset_ControllerBase, Form>
    {
        Button _addbutton;
        public Material_Type(EvaluationWithLayerset_ControllerBase Controller, Form Form, ComboBox layerMaterialTypeComboBox, Button addbutton, BindingBase Parent) 
            : base(Controller, layerMaterialTypeComboBox, "", "", Parent)
        {
            _addbutton = addbutton;
            // Disabled until RefreshMaterialIDs fills it for a chosen layer type.
            ctl.Enabled = false;

        }

        public override object ObjectBeingBound => controller.SelectedLayerset;

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

        }

        public void RefreshMaterialIDs(LayerTypes.TypeIDs layerType)
        {
            ctl.Items.Clear();
            ctl.Items.AddRange(controller.GetMaterialTypes(layerType).ToArray());

            // Enabled after every refresh, even if the controller returned no materials.
            ctl.Enabled = true;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
        }

        protected override void OnSelectedIndexChanged()
        {
            if (ctl.SelectedItem == null) return;

            // Any non-null selection enables the add button; this class only ever enables it.
            _addbutton.Enabled = true;
        }
    }
}
