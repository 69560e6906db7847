/*
 * Binds the evaluation-project combo box to the controller's evaluations list and, in its
 * constructor, registers the source and destination trees, giving each a delegate that reads the
 * current SelectedProject. Every selection change asks the controller to rebuild ad hoc nodes for
 * the chosen project. SelectedProject maps the selected index through the cached list to a project
 * UID and looks that UID up in the data context.
 */
using SMS04.ApplicationAddIns;
using System;
using System.Collections.Generic;
using System.Linq;
using SMS04AddIn.UI;
using System.Windows.Forms;
using pc07.UI.Common;
using pc07;

namespace obvoVan
{
    internal class EvaluationComboBoxHelper : SMS04AddIn.UI.ComboBox<RelocatePCDataController, RelocatePCData>
    {
        List<ListItem> _currentList;

        internal EvaluationComboBoxHelper(RelocatePCDataController controller, RelocatePCData form, BindingBase parent)
            : base(controller, form.cboEvaluation, "", "", parent)
        {
            ctl.DisplayMember = "Name";
            ctl.ValueMember = "UniqueID";

            LoadList(controller.EvaluationsList);
            // The trees are registered after LoadList, so the first generateAdHocNodes call runs
            // while no tree bindings exist yet, and UpdateTrees skips its rebuild.
            controller.AddBinding(new InventorySourceTreeHelper(controller, form, this, () => SelectedProject));
            controller.AddBinding(new InventoryDestinationTreeHelper(controller, form, this, () => SelectedProject));
        }

        protected override void OnSelectedIndexChanged()
        {
            controller.generateAdHocNodes(SelectedProject);
        }

        public IAmDaldaraProject SelectedProject
        {
            get
            {
                var UID = "";
                // An unset or out-of-range index, such as -1 on an empty list, is swallowed and
                // leaves UID empty for the Projects lookup.
                try { UID = _currentList[SelectedIndex].UniqueID; }
                catch { }
                return controller.DataContext.Projects[UID];
            }
        }

        protected internal void LoadList(List<ListItem> itemList)
        {
            // The list is cached so that SelectedProject can map an index back to its UniqueID.
            _currentList = itemList;
            ctl.Items.Clear();
            ctl.Items.AddRange(itemList.ToArray());
            if (itemList.Count() > 0)
            {
                ctl.SelectedIndex = 0;
                OnSelectedIndexChanged();
            }
        }
    }
}
