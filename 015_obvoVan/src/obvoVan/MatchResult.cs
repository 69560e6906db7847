/*
 * Builds and validates a tree of source-to-destination location pairings. MatchResult mirrors the
 * source location tree, with one node per source location. AutoMatchLocations first rebuilds that
 * tree with empty destinations. It then works from the root down, giving each child a destination
 * drawn from its parent's destination children. Candidates are paired only within groups that
 * share the same MatchingProperty, and are ranked by squared edit distance between lower-cased
 * names. The pairs are chosen by a time-limited exhaustive search that falls back to a greedy pass
 * on timeout, and MatchResultValidator checks every tentative pairing against the whole tree from
 * its root.
 */
namespace obvoVan
{
    using WelleRia;
    using SpreadsheetLight;
    using SMS04AddIn.UI;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading;

    internal static class MatchResultValidator
    {
        /// <summary>
        /// Depth-first walk counting, for each destination location, how many nodes in the subtree
        /// are paired with it. Only destinations at Section level are counted, so locations at
        /// other levels may repeat freely. The same dictionary is filled in place across the whole
        /// recursion.
        /// </summary>
        static void FindDestinationSectionsInUse(MatchResult thisNode, Dictionary<LocationNode, int> destinationSectionsInUse)
        {
            if (thisNode.Destination != null && thisNode.Destination.Level == LocationType.Section)
            {
                if (destinationSectionsInUse.ContainsKey(thisNode.Destination))
                    destinationSectionsInUse[thisNode.Destination] = destinationSectionsInUse[thisNode.Destination] + 1;
                else
                    destinationSectionsInUse.Add(thisNode.Destination, 1);
            }
            foreach (var subNode in thisNode.ChildMatches.Values)
            {
                FindDestinationSectionsInUse(subNode, destinationSectionsInUse);
            }
        }

        static Dictionary<LocationNode,int> DestinationSectionsInUseInSubtree (MatchResult thisNode)
        {
            var ret = new Dictionary<LocationNode, int>();
            FindDestinationSectionsInUse(thisNode, ret);
            return ret;
        }

        /// <summary>
        /// Fails as soon as any Section destination has a count above one, e.g. two sources both
        /// paired with the same section give it a count of 2.
        /// </summary>
        static bool SubtreeDoesNotHaveDuplicateDestinationSections(MatchResult thisNode)
        {
            var dict = DestinationSectionsInUseInSubtree(thisNode);
            foreach (var key in dict)
            {
                if (key.Value > 1) return false;
            }
            return true;
        }

        /// <summary>
        /// A node with no destination passes. A paired node fails if its source and destination sit
        /// at different levels, and one failing descendant fails the whole subtree.
        /// </summary>
        static bool LevelsMatchThroughoutSubtree(MatchResult thisNode)
        {
            if (thisNode.Destination != null && thisNode.Source.Level != thisNode.Destination.Level)
                return false;
            foreach (var child in thisNode.ChildMatches.Values)
            {
                if (!LevelsMatchThroughoutSubtree(child))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Both rules must hold: no Section destination is used twice, and every pairing joins
        /// locations of the same level.
        /// </summary>
        static bool SubtreeIsValid(MatchResult thisNode)
        {
            if (!SubtreeDoesNotHaveDuplicateDestinationSections(thisNode))
                return false;
            if (!LevelsMatchThroughoutSubtree(thisNode))
                return false;
            return true;
        }

        /// <summary>
        /// Climbs to the root before validating, so a change to any node is judged against every
        /// pairing in the whole tree, not only its own subtree.
        /// </summary>
        public static bool IsValid(MatchResult thisNode)
        {
            if (thisNode.Parent == null) return SubtreeIsValid(thisNode);
            return IsValid(thisNode.Parent);
        }
    }

    /// <summary>
    /// One node of the pairing tree. Source is the location being matched and Destination is its
    /// counterpart, or null when unmatched; ChildMatches holds one child per source child, keyed by
    /// the child's Name.
    /// </summary>
    internal class MatchResult : SMS04AddIn.UI.ITreeNode
    {
        public Dictionary<string, MatchResult> ChildMatches { get; } = new Dictionary<string, MatchResult>();

        public bool IsExpanded { get; set; } = true;

        private RelocateMatchingController _controller;

        public MatchResult(RelocateMatchingController controller)
        {
            _controller = controller;
        }

        /// <summary>
        /// Deep copy: children are cloned recursively and re-parented to the copy, while the copy's
        /// own Parent stays null. A copy of any node is therefore the root of a separate tree, and
        /// validating the copy never reads the original's pairings.
        /// </summary>
        public MatchResult(MatchResult other)
        {
            _controller = other._controller;

            this.Source = other.Source;
            this.Destination = other.Destination;
            foreach (var child in other.ChildMatches)
            {
                this.AddChildMatch(new MatchResult(child.Value));
            }
            this.IsExpanded = other.IsExpanded;
        }

        /// <summary>
        /// Tests a destination by assigning it for a moment and validating the whole tree. The
        /// finally block restores the previous destination even if validation throws, so callers
        /// can probe many candidates without changing anything.
        /// </summary>
        public bool CanMatch(LocationNode destination)
        {
            var originalDestination = this.Destination;
            this.Destination = destination;
            try
            {
                return MatchResultValidator.IsValid(this);
            }
            finally
            {
                this.Destination = originalDestination;
            }
        }

        /// <summary>
        /// A masked candidate is usable only while Include is true, which keeps two sources in one
        /// group from taking the same destination during the search and the greedy pass.
        /// </summary>
        private bool CanAutoMatch(LocationNode source, LocationPlusMask destination)
        {
            return CanAutoMatch(source, destination.Location) && destination.Include;
        }

        private bool CanAutoMatch(LocationNode source, LocationNode destination)
        {
            // Looks up the child match by source Name. Both the tree rules and the controller's
            // branch-use or surface-category check must accept the pairing.
            return this.ChildMatches[source.Name].CanMatch(destination) && _controller.CheckBranchUseOrSurfaceCategoryDependingOnLevel(source, destination);
        }

        /// <summary>
        /// Nodes are found in the grid by this value, the source's FullName.
        /// </summary>
        public string ID { get { return Source.FullName; } }

        public LocationNode Source { get; set; }

        private IEnumerable<LocationNode> SourceChildren
        {
            get
            {
                return Source.Children.OrderBy(child => child.Name);
            }
        }

        public LocationNode Destination { get; set; }

        private IEnumerable<LocationNode> DestinationChildren
        {
            get
            {
                // With no destination there is nothing to pair children against, so every child
                // stays unmatched.
                if (Destination == null) return new List<LocationNode>();
                return Destination.Children.OrderBy(child => child.Name).ToArray();
            }
        }

        SMS04AddIn.UI.TreeNodes ITreeNode.ChildNodes
        {
            get
            {
                var ret = new SMS04AddIn.UI.TreeNodes();
                foreach (var child in ChildMatches)
                {
                    ret.Add(child.Value);
                }
                return ret;
            }
        }

        private void AddChildMatch(LocationNode source, LocationNode dest)
        {
            MatchResult childMatch = new MatchResult(_controller);
            childMatch.Source = source;
            childMatch.Destination = dest;

            AddChildMatch(childMatch);
        }

        private void AddChildMatch(MatchResult childMatch)
        {
            // Keyed by Source.Name, so sibling sources must have distinct names; Dictionary.Add
            // throws on a duplicate key.
            ChildMatches.Add(childMatch.Source.Name, childMatch);
            childMatch.Parent = this; // the root will be null
        }

        public MatchResult Parent { get; private set; }

        IDictionary<string, object> ITreeNode.AdditionalData
        {
            get
            {
                var columns = new Dictionary<string, object>();
                columns["From"] = Source.FullName;
                // A null destination is shown as the grid's placeholder text. The Select and Info
                // columns are then decided from that text rather than from Destination itself.
                columns["To"] = MatchingGridHelper.ConvertDestinationStringToGridValue(Destination?.FullName);
                columns["Select"] = MatchingGridHelper.CheckboxIsEnabled(columns, (int)Source.Level);
                if (MatchingGridHelper.MatchExists(columns))
                    columns["Info"] = _controller.CheckBranchUseAndSurfaceCategory(Source, Destination);
                else
                    columns["Info"] = "";

                return columns;
            }
        }

        /// <summary>
        /// The tree must be rebuilt before matching, because the matching steps look children up in
        /// ChildMatches by source name.
        /// </summary>
        public void AutoMatchLocations()
        {
            AssembleTree();
            AutoMatchLocationsRecursively();
        }

        private void AssembleTree()
        {
            // Discards any earlier pairings. Every child starts with a null destination, and the
            // subtree is rebuilt from the source children in name order.
            ChildMatches.Clear();
            foreach (var child in SourceChildren)
            {
                AddChildMatch(child, null);
            }
            foreach (var childMatch in ChildMatches.Values)
            {
                childMatch.AssembleTree();
            }
        }

        /// <summary>
        /// Matches this node's children before recursing, because each child's DestinationChildren
        /// depends on the destination it has just been given. A child left unmatched offers no
        /// candidates for its own children.
        /// </summary>
        private void AutoMatchLocationsRecursively()
        {
            foreach (var group in JoinSourcesWithDestinationsByMatchingProperty())
            {
                try
                {
                    // The optimal search throws OperationCanceledException after its time limit,
                    // and the greedy pass then recomputes that group from scratch.
                    OptimallyAutoMatchLocations(group.Key, group.Value);
                }
                catch(OperationCanceledException)
                {
                    QuicklyAutoMatchLocations(group.Key, group.Value);
                }
            }
            foreach (var childMatch in ChildMatches.Values)
            {
                childMatch.AutoMatchLocationsRecursively();
            }
        }

        private IEnumerable<KeyValuePair<IGrouping<string, LocationNode>, IGrouping<string,LocationNode>>> JoinSourcesWithDestinationsByMatchingProperty()
        {
            // Inner join on MatchingProperty. A source whose property value has no destination
            // group appears in no pair and keeps the null destination set by AssembleTree.
            return SourceChildren.GroupBy(source => source.MatchingProperty).
                Join(DestinationChildren.GroupBy(destination => destination.MatchingProperty),
                    sourceGroup => sourceGroup.Key,
                    destGroup => destGroup.Key,
                    (source, dest) => new { source, dest}).
                Select(x => new KeyValuePair<IGrouping<string, LocationNode>, IGrouping<string, LocationNode>>(x.source, x.dest));
        }

        /// <summary>
        /// Greedy pass in source name order: each source takes the closest acceptable destination
        /// still included, and that destination is then masked out. Because the choice is also
        /// written into ChildMatches, later CanMatch checks see it as well.
        /// </summary>
        private void QuicklyAutoMatchLocations(IEnumerable<LocationNode> sources, IEnumerable<LocationNode> destinations)
        {
            var destinationsList = destinations.Select(destination => new LocationPlusMask() { Location = destination, Include = true }).ToList();
            foreach (var source in sources)
            {
                var bestMatch = FindClosestAutoMatch(source, destinationsList);
                if (bestMatch != null)
                {
                    ChildMatches[source.Name].Destination = bestMatch.Location;
                    bestMatch.Include = false;
                }
                else
                {
                    ChildMatches[source.Name].Destination = null;
                }
            }
        }

        private LocationPlusMask FindClosestAutoMatch(LocationNode source, List<LocationPlusMask> options)
        {
            // Candidates with equal distance keep their original order, which is destination name
            // order.
            return options.Where(option => CanAutoMatch(source, option)).OrderBy(option => ComputeDistanceBetweenStrings(source.Name.ToLower(), option.Location.Name.ToLower())).FirstOrDefault();
        }

        private void OptimallyAutoMatchLocations(IEnumerable<LocationNode> sourceEnumerable, IEnumerable<LocationNode> destinationEnumerable)
        {
            var sources = sourceEnumerable.ToList();
            var destinations = destinationEnumerable.ToList();

            var costMatrix = new IntMatrix<string>();

            foreach (var source in sources)
            {
                foreach (var destination in destinations)
                {
                    int minimumSingleMove = ComputeDistanceBetweenStrings(source.Name.ToLower(), destination.Name.ToLower());
                    // Squaring makes one large mismatch cost more than several small ones.
                    // Distances 1 and 3 total 1 + 9 = 10, while 2 and 2 total 8, so the balanced
                    // pairing wins.
                    costMatrix[source.Name][destination.Name] = minimumSingleMove * minimumSingleMove;
                }
            }

            Dictionary<string, string> matchesFromMatrix = null;
            matchesFromMatrix = FindOptimalAutoMatchesFromMatrix(costMatrix, sources, destinations);

            // If the search returns null, every source in the group is left unmatched.
            if (matchesFromMatrix == null) matchesFromMatrix = new Dictionary<string, string>();
            var destinationDictionary = destinations.ToDictionary(dest => dest.Name, dest => dest);

            foreach (var source in sources)
            {
                ChildMatches[source.Name].Destination = (matchesFromMatrix.ContainsKey(source.Name)) ? destinationDictionary[matchesFromMatrix[source.Name]] : null;
            }
        }

        /// <summary>
        /// Runs a branch-and-bound search with a one-second limit, and cancellation reaches the
        /// caller as OperationCanceledException. bestCost starts at Int32.MaxValue as the initial
        /// bound.
        /// </summary>
        private Dictionary<string, string> FindOptimalAutoMatchesFromMatrix(Matrix<string,int> costMatrix, List<LocationNode> sources, List<LocationNode> destinations)
        {
            CancellationTokenSource terminator = new CancellationTokenSource();
            CancellationToken cancel = terminator.Token;
            terminator.CancelAfter(1000);

            int somethingHigh = Int32.MaxValue;
            var enumerableOptions = destinations.Select(x => new LocationPlusMask() { Location = x, Include = true });
            return FindOptimalAutoMatchesFromMatrixRecursively(costMatrix, sources, enumerableOptions.ToList(), new Dictionary<string, string>(), ref somethingHigh, costMatrix.Maximum, 0, 0, cancel);
        }

        /// <summary>
        /// Assigns sources in list order, one per recursion level, either to an included option or
        /// to nothing. bestCost is shared by reference across all branches and drops whenever a
        /// cheaper complete assignment is reached. A branch that can't beat it returns null.
        /// </summary>
        private Dictionary<string,string> FindOptimalAutoMatchesFromMatrixRecursively(Matrix<string,int> costMatrix, List<LocationNode> sources, List<LocationPlusMask> options, Dictionary<string, string> currentMatches, ref int bestCost, int maxCostInMatrix, int currentPos, int currentCost, CancellationToken token)
        {
            token.ThrowIfCancellationRequested();

            // Lower bound: the cost so far plus the Minimum of each unassigned source's row in the
            // cost matrix. If even that can't beat the best so far, the branch is pruned; because
            // the test is >=, the first-found of equally cheap assignments is kept.
            var minimumCost = currentCost; 
            for(int i = currentPos; i < sources.Count; i++)
            {
                minimumCost += costMatrix[sources[i].Name].Minimum;
            }

            if (minimumCost >= bestCost)
                return null;

            // Only reached after passing the pruning check, so this complete assignment is
            // strictly cheaper than the previous best. A copy is returned because the callers keep
            // changing currentMatches.
            if(currentPos == sources.Count)
            {
                bestCost = currentCost;
                return new Dictionary<string, string>(currentMatches);
            }

            Dictionary<string, string> bestCandidate = null;

            // Cheapest options come first, so good assignments are found early and tighten the
            // bound sooner.
            foreach (var option in options.OrderBy(dest => costMatrix[sources[currentPos].Name][dest.Location.Name]).ToList())
            {
                if(CanAutoMatch(sources[currentPos], option))
                {
                    currentCost += costMatrix[sources[currentPos].Name][option.Location.Name];
                    option.Include = false;
                    currentMatches.Add(sources[currentPos].Name, option.Location.Name);

                    var candidate = FindOptimalAutoMatchesFromMatrixRecursively(costMatrix, sources, options, currentMatches, ref bestCost, maxCostInMatrix, currentPos + 1, currentCost, token);
                    if (candidate != null)
                    {
                        bestCandidate = candidate;
                    }

                    // Undoes the tentative assignment so that the next option and the skip branch
                    // start from the same state.
                    currentMatches.Remove(sources[currentPos].Name);
                    option.Include = true;
                    currentCost -= costMatrix[sources[currentPos].Name][option.Location.Name];
                }
            }

            // Leaving a source unmatched costs one more than the largest matrix entry, more than
            // any single pairing. Skipping therefore wins only when no acceptable pairing exists
            // or when it leads to a lower total.
            currentCost += maxCostInMatrix + 1;
            var inForRelocation = FindOptimalAutoMatchesFromMatrixRecursively(costMatrix, sources, options, currentMatches, ref bestCost, maxCostInMatrix, currentPos + 1, currentCost, token);
            if (inForRelocation != null)
            {
                bestCandidate = inForRelocation;
            }

            return bestCandidate;
        }

        /// <summary>
        /// Levenshtein edit distance: d[i][j] is the fewest single-character insertions, deletions
        /// or substitutions that turn the first i characters of left into the first j of right. For
        /// example, "cat" to "cut" is 1 and "cat" to "cart" is 1. The first row starts at j and the
        /// first column at i, the costs of building from or erasing to an empty string.
        /// </summary>
        private int ComputeDistanceBetweenStrings(string left, string right)
        {
            int n = left.Length + 1;
            int m = right.Length + 1;

            List<List<int>> d = new List<List<int>>(n);
            for (int i = 0; i < n; i++)
            {
                var temp = new List<int>();
                for (int j = 0; j < m; j++)
                {
                    temp.Add(j);
                }
                d.Add(temp);
            }

            for (int i = 0; i < n; i++)
            {
                d[i][0] = i;
            }

            for (int i = 1; i < n; i++)
            {
                for (int j = 1; j < m; j++)
                {
                    int cost1 = d[i - 1][j] + 1;
                    int cost2 = d[i][j - 1] + 1;
                    int cost3 = d[i - 1][j - 1] + ((left[i - 1] == right[j - 1]) ? 0 : 1);

                    d[i][j] = System.Math.Min(cost1, cost2);
                    d[i][j] = System.Math.Min(d[i][j], cost3);
                }
            }
            return d[n - 1][m - 1];
        }
    }
}
