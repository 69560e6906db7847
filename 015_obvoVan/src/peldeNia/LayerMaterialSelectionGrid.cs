/*
 * Shows a read-only grouped grid of every allowed layer-type and material pair so the user can
 * choose one. The constructor builds a flat list from controller.GetLayerTypes, ordered by
 * category number, with one row per layer type and material. The grid groups the rows by Category
 * and then LayerType. A double-click runs the base handling and then raises
 * OnSelectionDoubleClick; moving the selection runs no code here.
 */
using C1.Win.C1FlexGrid;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace peldeNia {
    public class LayerMaterialSelectionGrid : C1FlexGridForListItems<EvaluationWithLayerset_ControllerBase, Form, LayerMaterialSelectionGrid.LayerMaterialType> {

        public LayerMaterialSelectionGrid(EvaluationWithLayerset_ControllerBase controller, Form form, 
            C1FlexGridExtended grid,  
            Button addButton, 
            ILayer selectedLayer = null,
            bool isAdd = true) :
            base(controller, grid, "Select a layer and material type", "", true, (BindingBase)null,  addButton, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null) {
                        
            // selectedLayer and isAdd are passed straight to controller.GetLayerTypes, which
            // decides which layer types appear.
            ctl.DataSource = MakeList(selectedLayer, isAdd);
            ctl.DefaultCollapsedNodeLevel = 1;

            //Group By
            ctl.GroupDescriptions = new[] { "Category","LayerType"};
            // Rows can only be chosen, not edited.
            ctl.AllowEditing = false;
        }
        /// <summary>
        /// Empty on purpose in effect: selection changes trigger nothing here, and only a
        /// double-click raises an event.
        /// </summary>
        protected override void OnSelectionChanged(object sender, RangeEventArgs e) {

        }
        /// <summary>
        /// One grid row. The Category and LayerType property names must match the GroupDescriptions
        /// strings, or grouping will not find them.
        /// </summary>
        public class LayerMaterialType {

            #region Public Properties

            LayerType Layer  { get; }

            public string Category => Layer.Category.Name;
            public string LayerType => Layer.Name;

           public string LayerID => Layer.UniqueID;
            public string LayerName => Layer.Name;

            public string MaterialID { get; }

            public string MaterialName { get; }

            #endregion Public Properties

            #region Public Constructors

            public LayerMaterialType(LayerType layerType, string uidMaterial, string materialName)
            {
                Layer = layerType;
                MaterialID = uidMaterial;
                MaterialName = materialName;
            }
            #endregion Public Constructors

        }
        public event SelectionDoubleClick OnSelectionDoubleClick;
        public delegate void SelectionDoubleClick();
        protected override void OnSelectedItemDoubleClick() {
            base.OnSelectedItemDoubleClick();
            // Raised after the base double-click handling; the null check allows no subscribers.
            OnSelectionDoubleClick?.Invoke();
        }
        private IEnumerable<LayerMaterialType> MakeList(ILayer selectedLayer, bool isAdd) {
            var c = new List<LayerMaterialType>();

            // OrderBy is stable, so layer types that share a category number keep the order the
            // controller returned them in; for example, categories numbered 2 and 1 come out with
            // category 1's rows first.
            foreach (var row in controller.GetLayerTypes(selectedLayer, isAdd).OrderBy(l=>l.Category.CategoryNumber)) {
                foreach(var mat in row.LayerMaterials) {                    
                    // mat is a material ID used as the key into MaterialTypes.List() to get the
                    // display name for the row.
                    var matname = MaterialTypes.List()[mat].Name;
                c.Add(new LayerMaterialType(row, mat, matname));
                
                }
            }
            return c;

        }
    }

}
