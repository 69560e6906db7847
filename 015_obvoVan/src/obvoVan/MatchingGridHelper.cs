namespace obvoVan
{
    using C1.Win.C1FlexGrid;
    using SMS04AddIn.UI;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using System.Windows.Forms;

    class MatchingGridHelper : SMS04AddIn.UI.TreeHelperC1FlexGrid<RelocateMatchingController, RelocateMatchingForm, MatchResult>
    {
        /// <summary>
        /// Grid text for a missing destination; the two conversion methods map it to and from null.
        /// </summary>
        const string EMPTY_DESTINATION = "<none>";

        private string ConvertGridValueToDestinationString(string gridValue)
        {
            if (gridValue == EMPTY_DESTINATION) return null;
            return gridValue;
        }

        internal static string ConvertDestinationStringToGridValue(string representation)
        {
            if (representation == null) return EMPTY_DESTINATION;
            return representation;
        }

        private string GetDestinationString(Row row)
        {
            return ConvertGridValueToDestinationString(row["To"].ToString());
        }

        private MatchResult FindMatch(Row row)
        {
            return (MatchResult)this.FindNode(row);
        }

        public RootNode SourceRoot { get; private set; }

        public RootNode DestinationRoot { get; private set; }

        private RootNode MakeTree(LocationNode data)
        {
            if (data == null) return null;
            return RootNode.ConstructFromSectionList(data);
        }

        /// <summary>
        /// Showing or hiding the grid also tells the controller whether anything can be applied.
        /// </summary>
        public bool Visible 
        { 
            get { return ctl.Visible; }
            set 
            { 
                ctl.Visible = value;
                controller.OnGridChanged(this.CanApply);
            }
        }

        /// <summary>
        /// Select can be ticked only on tree-node rows at level 3 that have a destination. The
        /// dictionary overload applies the same rule to a node's column data before it reaches the
        /// grid.
        /// </summary>
        private static bool CheckboxIsEnabled(Row row)
        {
            return MatchExists(row) && row.IsNode && row.Node.Level == 3;
        }

        internal static bool CheckboxIsEnabled(Dictionary<string, object> row, int nodeLevel)
        {
            return MatchExists(row) && (nodeLevel == 3);
        }

        public bool CanApply
        {
            get
            {
                // Row 0 is the header row. Returns true once any row is ticked; unset Select
                // cells are skipped.
                for (int i = 1; i < ctl.Rows.Count; ++i)
                {
                    var value = ctl.Rows[i]["Select"];
                    if (value == null) continue;
                    if ((bool)value == true) return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Resolves each ticked row's From and To text back to nodes in the source and destination
        /// trees; the casts assume those rows hold SectionNode instances.
        /// </summary>
        public IEnumerable<Tuple<SectionNode, SectionNode>> Matches
        {
            get
            {
                var nodeMatches = new List<Tuple<SectionNode, SectionNode>>();
                for(int i = 1; i < ctl.Rows.Count; ++i)
                {
                    // Rows with an unset Select cell are treated as not ticked.
                    if(ctl.Rows[i]["Select"] as bool? == true)
                    {
                        var sourcePID = ctl.Rows[i][IDColumnName].ToString();
                        var destinationPID = GetDestinationString(ctl.Rows[i]);
                        var locationNodeFinder = new LocationNodeFinder();
                        var source = (SectionNode)locationNodeFinder.findNodeByPID(SourceRoot, sourcePID);
                        var destination = (SectionNode)locationNodeFinder.findNodeByPID(DestinationRoot, destinationPID);
                        nodeMatches.Add(new Tuple<SectionNode,SectionNode>(source,destination));
                    }
                }
                return nodeMatches;
            }
        }

        protected override string IDColumnName { get { return "From"; } }

        /// <summary>
        /// The edit handlers are attached here and detached in OnShutDown.
        /// </summary>
        public MatchingGridHelper(RelocateMatchingController controller, C1FlexGrid ctl, BindingBase parent)
            : base(controller, ctl, parent, false)
        {
            DroplistOptions = new List<LocationNode>();
            ctl.BeforeEdit += this.Ctl_BeforeEdit;
            ctl.AfterEdit += this.Ctl_AfterEdit;
        }

        public override void OnShutDown()
        {
            ctl.BeforeEdit -= this.Ctl_BeforeEdit;
            ctl.AfterEdit -= this.Ctl_AfterEdit;
            base.OnShutDown();
        }

        private void Ctl_AfterEdit(object sender, RowColEventArgs e)
        {
            // Row 0 is the header. Only To edits on tree-node rows change the data, but column
            // sizes and the controller are refreshed after any edit.
            if (ctl.Cols[e.Col].Name == "To" && e.Row > 0)
            {
                var row = ctl.Rows[e.Row];
                if (row.IsNode)
                {
                    var destinationPID = GetDestinationString(row);
                    var locationNodeFinder = new LocationNodeFinder();
                    LocationNode newDestination = locationNodeFinder.findNodeByPID(DestinationRoot, destinationPID);
                    MatchResult node = FindMatch(row);

                    // Picking a real destination re-runs auto-matching for the row's subtree and
                    // copies the result over. Choosing the placeholder clears only this node's
                    // destination and leaves its children as they were.
                    if (MatchExists(row))
                    {
                        var sourcePID = row["From"].ToString();
                        LocationNode source = locationNodeFinder.findNodeByPID(SourceRoot, sourcePID);
                        var match = GenerateMatches(source, newDestination);
                        // Compared by FullName, so reselecting the current destination keeps the
                        // existing child pairings.
                        if (node.Destination?.FullName != match.Destination?.FullName)
                        {
                            UpdateRowMatch(node, match);
                        }
                    }
                    else
                    {
                        node.Destination = newDestination;
                    }
                    PopulateGridFromDataSource();
                }
            }

            AutoSizeColumns();
            controller.OnGridChanged(this.CanApply);
        }

        /// <summary>
        /// Copies destinations from the generated tree onto the displayed one, pairing children by
        /// source FullName. When a displayed node has no counterpart, the walk stops for that
        /// branch and the branch keeps its old pairings.
        /// </summary>
        private void UpdateRowMatch(MatchResult node, MatchResult match)
        {
            if (match != null)
            {
                node.Destination = match.Destination;
                foreach (var child in node.ChildMatches.Values)
                {
                    var pid = child.ID.ToString();
                    UpdateRowMatch(child, match.ChildMatches.Values.Where(childMatch => childMatch.Source.FullName == pid).FirstOrDefault());
                }
            }
        }

        private void Ctl_BeforeEdit(object sender, RowColEventArgs e)
        {
            // Blocks ticking Select where the checkbox isn't enabled, then narrows the To column's
            // combo list to this row's valid destinations.
            if (!CheckboxIsEnabled(ctl.Rows[e.Row]) && ctl.Cols[e.Col].Name == "Select")
            {
                e.Cancel = true;
                return;
            }

            string cellValues = GetC1FlexGridDroplistOptionsForRow(ctl.Rows[e.Row]);
            // The combo list is replaced only when there are options. An empty string, which only
            // non-node rows produce, leaves the previous list in place.
            if (cellValues != "")
                ctl.Cols["To"].ComboList = cellValues;

        }

        private string GetC1FlexGridDroplistOptionsForRow(Row row)
        {
            var droplistOptions = GetDroplistOptionsForRow(row);
            string ret = "";
            foreach (var option in droplistOptions)
            {
                ret += option;
                ret += "|";
            }
            ret = ret.Trim(new char[] { '|' });
            return ret;
        }

        private IEnumerable<string> GetDroplistOptionsForRow(Row row)
        {
            // A HashSet drops repeated full names, and node rows always get the placeholder so
            // they can be left unmatched; the result is sorted alphabetically.
            var hashSetRet = new HashSet<string>();
            if (!row.IsNode) return new List<string>(); // nothing to do in this case, so avoid errors
            var match = FindMatch(row);
            foreach (var option in DroplistOptions)
            {
                if (match.CanMatch(option))
                {
                    hashSetRet.Add(option.FullName);
                }
            }
            hashSetRet.Add(EMPTY_DESTINATION);
            return hashSetRet.OrderBy(x => x);
        }

        private List<LocationNode> DroplistOptions { get; set; }

        /// <summary>
        /// Depth-first over the whole destination tree, so locations at every level become
        /// candidates; CanMatch filters them per row later.
        /// </summary>
        private void PopulateDroplistOptions(LocationNode current)
        {
            DroplistOptions.Add(current);
            foreach (var child in current.SortedChildren)
            {
                PopulateDroplistOptions(child);
            }
        }

        /// <summary>
        /// Both overloads treat a missing To cell as a match, because null never equals the
        /// placeholder.
        /// </summary>
        private static bool MatchExists(Row row)
        {
            return row["To"]?.ToString() != EMPTY_DESTINATION;
        }

        internal static bool MatchExists(Dictionary<string, object> row)
        {
            return row["To"]?.ToString() != EMPTY_DESTINATION;
        }

        /// <summary>
        /// Works on a deep copy of the current data, so auto-matching can't disturb the displayed
        /// tree until UpdateRowMatch copies the results over. The copy keeps the rest of the tree,
        /// so validation still sees pairings outside this subtree.
        /// </summary>
        private MatchResult GenerateMatches(LocationNode source, LocationNode dest)
        {
            MatchResult root;
            if (DataSource != null)
            {
                var copy = new MatchResult(DataSource);
                var mrf = new MatchResultFinder();
                root = mrf.findNodeByPID(copy, source.FullName);
            }
            else
            {
                root = new MatchResult(controller);
            }
            root.Source = source;
            root.Destination = dest;
            root.AutoMatchLocations();
            return root;
        }

        public void PopulateGrid(LocationNode selectedSourceNode, LocationNode selectedDestinationNode)
        {
            SourceRoot = MakeTree(selectedSourceNode);
            DestinationRoot = MakeTree(selectedDestinationNode);

            var root = GenerateMatches(SourceRoot, DestinationRoot);

            // The droplist options are rebuilt from scratch for each new destination tree.
            DroplistOptions.Clear();
            PopulateDroplistOptions(DestinationRoot);
            this.DataSource = root;
            controller.OnGridChanged(CanApply);
        }

        protected override void ClearUIData()
        {
        }
    }
}
