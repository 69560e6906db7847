/*
 * Lets a user move assignable items between a list of unassigned items and a tree of inventory
 * nodes, using buttons, drag and drop, or name-based auto assignment. SetAssigner stores the
 * IAssignTree helper and refreshes; RefreshItems asks the helper for the tree and the unassigned
 * items and builds TreeNodes whose Tag holds the model node. Assign, Unassign and delete call the
 * helper first, then update the list and tree, and completeness icons are recomputed up the tree.
 * The helper is used without a null check, so SetAssigner must run before any refresh, button or
 * drop. AfterSelect keeps selectedTreeNode current for the buttons, and MakeTreeNode fills
 * leafToTreeNodeLookup for auto assignment.
 */
using pc07.UI.Common;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    public partial class uscTreeAssigner : UserControl
    {

        /// <summary>
        /// Assign and Unassign start disabled; AfterSelect enables one of them depending on what
        /// kind of node is selected.
        /// </summary>
        public uscTreeAssigner()
        {
            this.InitializeComponent();
            this.treeAssignment.AllowDrop = true;
            this.cmdUnassign.Enabled = false;
            this.cmdAssign.Enabled = false;
            this.LstUnassigned.DisplayMember = "Name";
            this.grpListItems.Text = "Unassigned items";
            this.grpTreeItems.Text = "Items assigned to inventory";
            cmdAutoAssign.Click += this.CmdAutoAssign_Click;
            this.cmdAssign.Click += this.CmdAssign_Click;
            this.cmdUnassign.Click += this.CmdUnassign_Click;
            this.LstUnassigned.SelectedIndexChanged += this.LstUnassigned_SelectedIndexChanged;
            this.treeAssignment.NodeMouseClick += this.TreeAssignment_NodeMouseClick;

            this.LstUnassigned.DragEnter += this.LstUnassigned_DragEnter;
            this.LstUnassigned.DragLeave += this.LstUnassigned_DragLeave;
            this.LstUnassigned.MouseDown += this.LstUnassigned_MouseDown;
            this.LstUnassigned.DragDrop += this.LstUnassigned_DragDrop;
            this.treeAssignment.DragEnter += this.TreeAssignment_DragEnter;
            this.treeAssignment.DragOver += this.TreeAssignment_DragOver;
            this.treeAssignment.AfterSelect += this.TreeAssignment_AfterSelect;
            this.treeAssignment.DragDrop += this.TreeAssignment_DragDrop;
            this.treeAssignment.ItemDrag += this.TreeAssignment_ItemDrag;

        }

        /// <summary>
        /// Wraps the dragged TreeNode so EndDragDrop can fetch it by the DragDropInfo type; list
        /// drags and tree drags both carry a TreeNode this way.
        /// </summary>
        private class DragDropInfo
        {
            private TreeNode _testNode;

            public DragDropInfo(TreeNode testNode)
            {
                this._testNode = testNode;
            }

            public TreeNode TestNode
            {
                get
                {
                    return this._testNode;
                }
            }
        }

        private void LstUnassigned_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            this.cmdDeleteTest.Enabled = LstUnassigned.SelectedItem != null;
        }

        private bool _AllowReassignment = true;
        /// <summary>
        /// Setting false hides the list group and all three assignment buttons, and
        /// TreeAssignment_ItemDrag also reads the flag, so assigned items can no longer be dragged
        /// out of the tree.
        /// </summary>
        public bool AllowReassignment
        {
            get
            {
                return this._AllowReassignment;
            }

            set
            {
                this._AllowReassignment = value;

                this.grpListItems.Visible = value;
                this.cmdAssign.Visible = value;
                this.cmdUnassign.Visible = value;
                this.cmdAutoAssign.Visible = value;
            }
        }

        public delegate void SelectedLeafNodeChangedEventHandler(IAssignTree.InventoryLeafNode SelectedNode);

        /// <summary>
        /// Raised on every tree selection with the selected leaf inventory node, or null when the
        /// selection is anything else.
        /// </summary>
        public event SelectedLeafNodeChangedEventHandler SelectedLeafNodeChanged;
        IAssignTree assignHelper;
        object dragdropFromList;
        /// <summary>
        /// Set only by TreeAssignment_AfterSelect and read by the Assign and Unassign buttons and
        /// SelectedLeafNode.
        /// </summary>
        TreeNode selectedTreeNode;
        public void SetAssigner(IAssignTree assigner)
        {
            this.assignHelper = assigner;
            this.RefreshItems();
        }

        /// <summary>
        /// Maps leaf inventory nodes to the TreeNodes built for them; auto assignment reads it to
        /// find the drop target for each name match. The indexer write means a repeated leaf keeps
        /// its latest TreeNode.
        /// </summary>
        IDictionary<IAssignTree.InventoryLeafNode, TreeNode> leafToTreeNodeLookup = new Dictionary<IAssignTree.InventoryLeafNode, TreeNode>();
        /// <summary>
        /// The helper returns the tree and sets UnassignedItems through the ref argument;
        /// PopulateList calls ToArray on it, so the helper must not leave it null.
        /// </summary>
        public void RefreshItems()
        {
            IEnumerable<IAssignTree.AssignableNode> UnassignedItems = null;
            var tree = this.assignHelper.FDRAssignmentTreeWithItems(ref UnassignedItems);
            this.PopulateTree(tree);
            this.PopulateList(UnassignedItems);
        }

        /// <summary>
        /// Toggled by SwapTreeview; when true, PopulateTree shows only the leaf inventory nodes as
        /// top-level nodes.
        /// </summary>
        bool _SectionsFlattened = false;

        /// <summary>
        /// In flattened mode each leaf found below the given roots becomes a root, and MakeTreeNode
        /// still recurses into it, so its assigned items stay beneath it. Icons are computed for
        /// the whole subtree before it is added.
        /// </summary>
        void PopulateTree(IEnumerable<IAssignTree.IAssignmentNode> nodes)
        {
            this.treeAssignment.Nodes.Clear();
            if (_SectionsFlattened)
            {
                nodes = GetFlatInventoryLeafNodes(nodes);
            }

            foreach (var node in nodes)
            {
                TreeNode treenode = this.MakeTreeNode(node);
                SetImageIndexForTree(treenode);
                this.treeAssignment.Nodes.Add(treenode);
            }
            this.treeAssignment.ExpandAll();
        }

        /// <summary>
        /// Assignable items are checked first and become item nodes marked as previously assigned;
        /// inventory nodes are enumerated to build their children recursively. Only inventory nodes
        /// that are also leaves are registered in leafToTreeNodeLookup.
        /// </summary>
        TreeNode MakeTreeNode(IAssignTree.IAssignmentNode node)
        {
            TreeNode outnode = null;
            var assignable = node as IAssignTree.AssignableNode;
            if (assignable != null)
            {
                outnode = this.NodeForAssignableItem(assignable, true);
            }
            else
            {
                var inventory = node as IAssignTree.InventoryNode;
                if (inventory != null)
                {
                    outnode = this.NodeForInventoryItem(inventory);
                    foreach (var child in inventory)
                    {
                        outnode.Nodes.Add(MakeTreeNode(child));
                    }

                    var leafnode = node as IAssignTree.InventoryLeafNode;
                    if (leafnode != null)
                    {
                        this.leafToTreeNodeLookup[leafnode] = outnode;
                    }
                }
            }
            return outnode;
        }

        /// <summary>
        /// The model objects themselves are listed; DisplayMember set to Name in the constructor
        /// makes the list show their names.
        /// </summary>
        void PopulateList(IEnumerable<IAssignTree.AssignableNode> UnassignedItems)
        {
            this.LstUnassigned.Items.Clear();
            this.LstUnassigned.Items.AddRange(UnassignedItems.ToArray());
        }

        /// <summary>
        /// Null when nothing is selected or the selection is an item node or a non-leaf inventory
        /// node.
        /// </summary>
        IAssignTree.InventoryLeafNode SelectedLeafNode
        {
            get
            {
                if (this.selectedTreeNode != null && this.selectedTreeNode.Tag is IAssignTree.InventoryLeafNode)
                {
                    return this.selectedTreeNode.Tag as IAssignTree.InventoryLeafNode;
                }
                return null;
            }
        }

        TreeNode NodeForInventoryItem(IAssignTree.InventoryNode item)
        {
            return new TreeNode(item.Name)
            {
                Text = item.Name,
                Tag = item,
            };
        }

        /// <summary>
        /// ImageIndex 2 (keyed GrayInfo.png in the image list) marks item nodes; the icon routines
        /// use it to tell items apart from empty inventory leaves. The tooltip depends on whether
        /// the node came from the helper's tree or from this session.
        /// </summary>
        TreeNode NodeForAssignableItem(IAssignTree.AssignableNode item, bool preassigned)
        {
            return new TreeNode()
            {
                Name = item.Name,
                Text = string.Format("{0}", item.Name),
                Tag = item,
                ImageIndex = 2,
                ToolTipText = preassigned ? "Previously assigned and saved in another session." : "Assigned this session"
            };
        }

        /// <summary>
        /// ParentNode must carry an InventoryLeafNode tag; every caller checks this. A null
        /// ItemNode means the item came from the Assign button or auto assignment, so a new node is
        /// made. A node dragged from the tree is detached from its old parent, whose icon is then
        /// recomputed; a node dragged from the list has no parent and is added as is.
        /// </summary>
        void Assign(IAssignTree.AssignableNode AssignableItem, TreeNode ParentNode, TreeNode ItemNode)
        {
            var inventory = ParentNode.Tag as IAssignTree.InventoryLeafNode;
            this.assignHelper.AssignItem(AssignableItem, inventory);
            this.LstUnassigned.Items.Remove(AssignableItem);

            if (ItemNode == null)
            {
                ItemNode = this.NodeForAssignableItem(AssignableItem, false);
            }
            else
            {
                if (ItemNode.Parent != null)
                {
                    //Remove From Old Parent
                    var parentNode = ItemNode.Parent;
                    parentNode.Nodes.Remove(ItemNode);

                    SetImageIndexForLeafNode(parentNode);
                }
            }

            ParentNode.Nodes.Add(ItemNode);
            ParentNode.Expand();
            SetImageIndexForLeafNode(ParentNode);

        }
        /// <summary>
        /// The UI changes only when the helper reports success; a null item or a false result
        /// leaves tree and list untouched.
        /// </summary>
        void Unassign(IAssignTree.AssignableNode ItemToUnassign, TreeNode itemNodeToRemove)
        {
            var success = false;
            if (ItemToUnassign != null)
            {
                success = this.assignHelper.UnassignItem(ItemToUnassign);
            }
            if (success)
            {
                // Captured before removal because a removed node no longer has a parent, and that
                // old parent's icon still needs recomputing.
                var oldParentNode = itemNodeToRemove.Parent;
                this.treeAssignment.Nodes.Remove(itemNodeToRemove);
                this.LstUnassigned.Items.Add(ItemToUnassign);
                if (oldParentNode != null)
                {
                    SetImageIndexForLeafNode(oldParentNode);
                }
            }
        }

        /// <summary>
        /// Recomputes icons bottom-up for a whole subtree. An empty inventory node gets 0; an item
        /// node (2, no children) keeps 2 and is never changed. A parent becomes 1 only when no
        /// child ends with 0: a leaf holding two items (both 2) gives 1, while a section containing
        /// one empty leaf gives 0.
        /// </summary>
        void SetImageIndexForTree(TreeNode node)
        {
            if (node.Nodes.Count == 0 && node.ImageIndex != 2)
            {
                node.ImageIndex = 0;
                node.SelectedImageIndex = node.ImageIndex;
                return;
            }
            if (node.Nodes.Count != 0 || node.ImageIndex != 2)
            {
                var complete = true;
                foreach (TreeNode n in node.Nodes)
                {
                    this.SetImageIndexForTree(n);
                    if (n.ImageIndex == 0) //can't be complete if has an incomplete child.
                    {
                        complete = false;
                    }
                }

                node.ImageIndex = complete ? 1 : 0;
                node.SelectedImageIndex = node.ImageIndex;
            }
        }

        /// <summary>
        /// Applies the same rule to one node without revisiting its children, stopping at the first
        /// incomplete child, then walks up through every ancestor so completeness reaches the root
        /// after a single assign or unassign.
        /// </summary>
        void SetImageIndexForLeafNode(TreeNode node)
        {
            if (node.Nodes.Count == 0)
            {
                node.ImageIndex = 0;
                node.SelectedImageIndex = node.ImageIndex;
            }
            else
            {
                var complete = true;

                foreach (TreeNode n in node.Nodes)
                {
                    if (n.ImageIndex == 0) //can't be complete if has an incomplete child.
                    {
                        complete = false;
                        break;
                    }
                }

                node.ImageIndex = complete ? 1 : 0;
                node.SelectedImageIndex = node.ImageIndex;
            }
            if (node.Parent != null)
            {
                SetImageIndexForLeafNode(node.Parent);
            }
        }

        /// <summary>
        /// Yields the node itself followed by all its descendants in depth-first preorder, built
        /// lazily.
        /// </summary>
        IEnumerable<TreeNode> GetNodeAndChildren(TreeNode node)
        {
            return new[] { node }.
                Concat(node.Nodes.OfType<TreeNode>().Select(x =>
                GetNodeAndChildren(x)).SelectMany(x => x));
        }

        IEnumerable<IAssignTree.InventoryLeafNode> GetFlatInventoryLeafNodes(IEnumerable<IAssignTree.IAssignmentNode> nodes)
        {
            return GetFlatInventoryNodes(nodes).OfType<IAssignTree.InventoryLeafNode>();
        }
        /// <summary>
        /// Keeps only nodes that are themselves collections of assignment nodes and yields their
        /// children followed by those children's descendants; the given nodes themselves are not
        /// included. For root A holding leaf L holding item I, the result is L then I, and
        /// GetFlatInventoryLeafNodes reduces that to L.
        /// </summary>
        IEnumerable<IAssignTree.IAssignmentNode> GetFlatInventoryNodes(IEnumerable<IAssignTree.IAssignmentNode> nodes)
        {
            return nodes.OfType<IEnumerable<IAssignTree.IAssignmentNode>>().
                SelectMany(x => x.Concat(GetFlatInventoryNodes(x)));
        }

        #region GUI Bindings
        /// <summary>
        /// A null ItemNode is passed so Assign builds a new node marked as assigned this session.
        /// </summary>
        private void CmdAssign_Click(System.Object sender, System.EventArgs e)
        {
            if ((this.selectedTreeNode == null) || !(this.selectedTreeNode.Tag is IAssignTree.InventoryLeafNode))
            {
                MessageBox.Show("A location must be selected prior to assigning the item.");
                return;
            }

            if (this.LstUnassigned.SelectedItem == null)
            {
                MessageBox.Show("An item must be selected to assign.");
                return;
            }

            Assign(this.LstUnassigned.SelectedItem as IAssignTree.AssignableNode, this.selectedTreeNode, null);
        }

        void CmdUnassign_Click(System.Object sender, System.EventArgs e)
        {
            if (this.selectedTreeNode == null || !(this.selectedTreeNode.Tag is IAssignTree.AssignableNode))
            {
                MessageBox.Show("An assigned item must be selected.");
                return;
            }

            IAssignTree.AssignableNode ItemToUnassign = this.selectedTreeNode.Tag as IAssignTree.AssignableNode;

            if (MessageBox.Show(string.Format("Are you sure you want to unassign {0}?", ItemToUnassign.Name), "Confirm Unassign", MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
            {
                Unassign(ItemToUnassign, this.selectedTreeNode);
            }
        }

        /// <summary>
        /// Matches each unassigned item to a leaf inventory node by name, assigning matches and
        /// collecting unmatched names for one summary box.
        /// </summary>
        void CmdAutoAssign_Click(System.Object sender, System.EventArgs e)
        {
            if (this.LstUnassigned.Items.Count == 0)
            {
                MessageBox.Show("There must be items to assign.");
                return;
            }
            var errorSB = "";

            //Get a list of all of the leaf nodes

            var successCount = 0;

            // When several leaves share a name, the first one enumerated from the lookup wins.
            var sectionlookup = new Dictionary<string, IAssignTree.InventoryLeafNode>();
            foreach (var leaf in this.leafToTreeNodeLookup.Keys)
            {
                if (!sectionlookup.ContainsKey(leaf.Name))
                {
                    sectionlookup[leaf.Name] = leaf;
                }
            }

            //Copy the items first, since assigning removes them from the list.
            IList<IAssignTree.AssignableNode> ItemsToAssign = new List<IAssignTree.AssignableNode>();
            foreach (IAssignTree.AssignableNode item in this.LstUnassigned.Items)
            {
                ItemsToAssign.Add(item);
            }

            // Iterates the copy because Assign removes each item from LstUnassigned.Items.
            foreach (IAssignTree.AssignableNode item in ItemsToAssign)
            {
                var testName = item.Name;
                // Drops everything from the last dot: "a.b.c" becomes "a.b".
                testName = testName.Contains('.') ? testName.Substring(0, testName.LastIndexOf('.')) : testName;
                // A name with exactly two slashes and a space is then cut at its last space:
                // "a/b/c x.y" becomes "a/b/c x" and then "a/b/c".
                testName = testName.Where(x => x == '/').Count() == 2 && testName.Contains(' ') ? testName.Substring(0, testName.LastIndexOf(' ')) : testName;
                if (sectionlookup.ContainsKey(testName))
                {
                    var leaf = sectionlookup[testName];
                    var leafnode = this.leafToTreeNodeLookup[leaf];
                    Assign(item, leafnode, null);
                    successCount += 1;
                }
                else
                {
                    // Each unmatched item adds one line to the summary; the count and these lines
                    // are shown together at the end.
                    errorSB +=  Environment.NewLine + string.Format("{0} could not be found as a section", testName);
                }
            }
            var  s = string.Format("{0} tests succesfully assigned.", successCount) + Environment.NewLine + errorSB;
            MessageBox.Show(s, "Assignment summary", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        void LstUnassigned_DragEnter(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }

        private void LstUnassigned_DragLeave(object sender, EventArgs e)
        {
            this.dragdropFromList = LstUnassigned.SelectedItem;
        }

        /// <summary>
        /// The drag starts on mouse down whenever the list has a selection. The list refuses drops
        /// while its own item is dragged, and the drag carries a fresh parentless node, so a tree
        /// drop adds it without removing anything from the tree.
        /// </summary>
        void LstUnassigned_MouseDown(System.Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (LstUnassigned.SelectedItem != null)
            {
                this.cmdDeleteTest.Enabled = true;
                LstUnassigned.AllowDrop = false;
                treeAssignment.AllowDrop = true;
                var node = NodeForAssignableItem(LstUnassigned.SelectedItem as IAssignTree.AssignableNode, false);
                StartDragDrop(LstUnassigned, node);
            }
        }

        /// <summary>
        /// Reached only for drags that ItemDrag started from the tree, since that is what turns
        /// AllowDrop back on for the list.
        /// </summary>
        void LstUnassigned_DragDrop(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            var item = EndDragDrop(e);

            if ((item != null) && item.Tag is IAssignTree.AssignableNode)
            {
                IAssignTree.AssignableNode ItemToUnassign = item.Tag as IAssignTree.AssignableNode;
                Unassign(ItemToUnassign, item);
            }
        }

        /// <summary>
        /// Keeps the selected icon equal to the normal completeness icon for leaf and item nodes,
        /// so selecting them doesn't switch the image.
        /// </summary>
        void TreeAssignment_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            if (e.Node != null && (e.Node.Tag is IAssignTree.InventoryLeafNode | e.Node.Tag is IAssignTree.AssignableNode))
            {
                e.Node.SelectedImageIndex = e.Node.ImageIndex;
            }
        }

        void TreeAssignment_DragEnter(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }

        /// <summary>
        /// Drag coordinates are in screen space and are converted first. The hovered node is
        /// expanded so nested leaves can be reached, and a move is offered only over a leaf
        /// inventory node.
        /// </summary>
        void TreeAssignment_DragOver(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            var pointOnTreeView = treeAssignment.PointToClient(new Point(e.X, e.Y));
            var hitTestInfo = treeAssignment.HitTest(pointOnTreeView);
            var node = hitTestInfo.Node;
            if (hitTestInfo.Node != null)
            {
                node.Expand();
                if (!(node.Tag is IAssignTree.InventoryLeafNode))
                {
                    node = null;
                }
            }
            e.Effect = node == null ? DragDropEffects.None : DragDropEffects.Move;
        }

        /// <summary>
        /// Enables Assign for a leaf inventory node and Unassign for an item node, disables both
        /// otherwise, then reports the selected leaf, or null, to listeners.
        /// </summary>
        void TreeAssignment_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (sender == null || !(sender is TreeView))
            {
                return;
            }

            selectedTreeNode = (sender as TreeView).SelectedNode;
            var item = selectedTreeNode.Tag as IAssignTree.IAssignmentNode;

            if (item is IAssignTree.InventoryLeafNode)
            {
                this.cmdAssign.Enabled = true;
                this.cmdUnassign.Enabled = false;
            }
            else if (item is IAssignTree.AssignableNode)
            {
                this.cmdUnassign.Enabled = true;

                this.cmdAssign.Enabled = false;
            }
            else
            {
                this.cmdUnassign.Enabled = false;
                this.cmdAssign.Enabled = false;
            }

            SelectedLeafNodeChanged?.Invoke(this.SelectedLeafNode);
        }

        /// <summary>
        /// The target is checked again here because the drop may land on a spot DragOver refused. A
        /// list item arrives as a fresh node, while a tree item arrives as its existing node, which
        /// Assign moves.
        /// </summary>
        void TreeAssignment_DragDrop(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            var ptTree = this.treeAssignment.PointToClient(new Point(e.X, e.Y));
            var hitTestInfo = treeAssignment.GetNodeAt(ptTree);

            if (hitTestInfo != null && hitTestInfo.Tag is IAssignTree.InventoryLeafNode)
            {
                var item = EndDragDrop(e);
                var ItemToAssign = item?.Tag as IAssignTree.AssignableNode;

                if (ItemToAssign != null)
                {
                    Assign(ItemToAssign, hitTestInfo, item);
                }
            }
        }

        void chkCollapseStructure_CheckedChanged(object sender, EventArgs e)
        {
            SwapTreeview();
        }

        /// <summary>
        /// Flips the flag and rebuilds both the tree and the list from the helper, so any unsaved
        /// tree state is replaced by what the helper returns.
        /// </summary>
        void SwapTreeview()
        {
            this.treeAssignment.SuspendLayout();
            this._SectionsFlattened = !this._SectionsFlattened;
            this.RefreshItems();

            this.treeAssignment.ResumeLayout();
        }

        /// <summary>
        /// Only item nodes can be dragged, and only while reassignment is allowed; list drops are
        /// enabled so the item can be dragged back to unassign it.
        /// </summary>
        void TreeAssignment_ItemDrag(System.Object sender, System.Windows.Forms.ItemDragEventArgs e)
        {
            var item = e.Item as TreeNode;
            if (item != null && item.Tag is IAssignTree.AssignableNode && this._AllowReassignment)
            {
                this.LstUnassigned.AllowDrop = true;
                StartDragDrop(this.treeAssignment, item);
            }
        }

        /// <summary>
        /// DoDragDrop returns only when the drag ends, so the drop handlers run before the caller
        /// continues.
        /// </summary>
        static void StartDragDrop(Control c, TreeNode testNode)
        {
            c.DoDragDrop(new DragDropInfo(testNode), DragDropEffects.All);
        }

        /// <summary>
        /// Returns null when the drag data is missing or isn't a DragDropInfo, so drops from other
        /// sources are ignored by both drop handlers.
        /// </summary>
        static TreeNode EndDragDrop(System.Windows.Forms.DragEventArgs e)
        {
            if ((e == null) || (e.Data == null) || e.Data.GetData(typeof(DragDropInfo)) == null)
            {
                return null;
            }
            var info = e.Data.GetData(typeof(DragDropInfo)) as DragDropInfo;
            if ((info == null))
            {
                return null;
            }
            else
            {
                return info.TestNode;
            }
        }

        /// <summary>
        /// The helper deletes the item after the user confirms; the list entry is then removed
        /// without any tree change.
        /// </summary>
        private void cmdDeleteTest_Click(object sender, EventArgs e)
        {
            var item = LstUnassigned.SelectedItem as IAssignTree.AssignableNode;

            if (item != null && MessageBox.Show("Really delete selected item?", "Delete item", MessageBoxButtons.OKCancel) == DialogResult.OK)
            {
                this.assignHelper.DeleteItem(item);
                this.LstUnassigned.Items.Remove(item);
            }
        }
        #endregion

    }
}
