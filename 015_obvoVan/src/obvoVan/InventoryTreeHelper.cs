/*
 * Serves as the base for both inventory trees. It shows, in a C1FlexGrid, a RootNode built from
 * the controller's DataRoot and the sections that NodeFactory returns, and it turns selected grid
 * rows into location nodes. Assigning NodeFactory rebuilds the tree at once, so the base
 * constructor shows every section until a subclass sets its own filter. Selection changes made by
 * the user are passed to the controller for checking, and a context menu entry collapses every
 * node.
 */
using pc07.UI.Common;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using SMS04AddIn.UI;
namespace obvoVan
{
    internal class InventoryTreeHelper : TreeHelperC1FlexGrid<RelocatePCDataController, RelocatePCData, RootNode>
    {
        #region Properties

        static IEnumerable<Section> defaultNodeFactory(RelocatePCDataController controller)
        {
            return controller.DataRoot;
        }

        private Func<IEnumerable<Section>> nodeFactory;
        protected Func<IEnumerable<Section>> NodeFactory
        {
            get { return nodeFactory; }
            set { nodeFactory = value; GenerateNodes(); }
        }

        public void GenerateNodes()
        {
            // NodeFactory is invoked on every rebuild, so the subclass filters re-read the
            // currently selected project each time.
            DataSource = new RootNode(controller.DataRoot, NodeFactory());
        }
        #endregion

        #region Overrides
        protected override string IDColumnName
        {
            get { return "Name"; }
        }

        #endregion

        #region Constructors
        protected InventoryTreeHelper(RelocatePCDataController controller, C1FlexGrid ctl, BindingBase parent, bool supportsMultiSelect)
            : base(controller, ctl, parent, supportsMultiSelect)
        {
            ctl.AllowEditing = false;

            // currentlyEditing is held true while the ID column is set up and is reset in finally,
            // so an exception cannot leave it set.
            currentlyEditing = true;
            try
            {
                // The Name column is added only when it is missing, so an existing column with
                // that name is reused.
                if (!ctl.Cols.Contains(IDColumnName))
                {
                    var idColumn = ctl.Cols.Add();
                    idColumn.Name = IDColumnName;
                    idColumn.TextAlign = TextAlignEnum.LeftCenter;
                }
            }
            finally
            {
                currentlyEditing = false;
            }

            // Assigning NodeFactory here also builds the first, unfiltered set of nodes.
            NodeFactory = () => defaultNodeFactory(controller);

            // A new menu is created when the grid has none. Otherwise the Collapse All entry is
            // appended after an extra "-" item.
            if (ctl.ContextMenuStrip == null)
            {
                ctl.ContextMenuStrip = new ContextMenuStrip();
            }
            else
            {
                ctl.ContextMenuStrip.AddNewItem("-");
            }
            ctl.ContextMenuStrip.AddNewItem("CollapseAll", "Collapse All", null, CollapseAll);
        }
        #endregion

        #region Handlers
        private void CollapseAll(object sender, EventArgs e)
        {
            try
            {
                // The loop walks from the last row down and stops before row 0. Any exception is
                // logged to the user instead of being thrown.
                for (var i = ctl.Rows.Count - 1; i > 0; i--)
                {
                    ctl.Rows[i].Node.Expanded = false;
                }
            }
            catch (Exception exception)
            {
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, exception);
            }
        }

        public bool OneSectionSelected
        {
            get
            {
                // True only when exactly one node is selected and that node is at section level.
                return SelectedNodes.Count == 1 && SelectedNodes[0].Level == LocationType.Section;
            }
        }

        public bool MultipleNodesAreSelected
        {
            get { return SelectedNodes.Count > 1; }
        }

        public LocationNode SelectedNode
        {
            
            get
            {
                // With several nodes selected, each one is cast to a sequence of sections and
                // flattened into a new RootNode, giving callers a single node that covers every
                // chosen section. One selection returns that node, and none returns null.
                if (MultipleNodesAreSelected)
                    return new RootNode(controller.DataRoot, SelectedNodes.SelectMany(node => (IEnumerable<Section>)node));

                if (SelectedNodes.Count == 1)
                    return SelectedNodes[0];

                return null;
            }
        }

        public IReadOnlyList<LocationNode> SelectedNodes
        {
            get
            {
                var nodes = new List<LocationNode>();
                foreach (var row in SelectedRows)
                {
                    // Selected rows that are not node rows are skipped.
                    if (row.IsNode)
                    {
                        nodes.Add((LocationNode)FindNode(row));
                    }
                }
                return nodes;
            }
        }

        protected override void OnAfterSelectionChanged(bool raisedByUser, RangeEventArgs e)
        {
            // Selections made in code, such as the destination drop handler's row select, are
            // ignored here. That path calls TryMove, which runs the checks itself.
            if (raisedByUser)
                controller.OnNodeSelected();
        }
        #endregion
    }
}
