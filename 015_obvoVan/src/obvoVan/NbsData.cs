/*
 * Builds and navigates a location hierarchy of networks, branches and sections, plus a parallel
 * tree of display nodes over a chosen subset of sections. Location objects hold the data. Each
 * collection sets the parent of the items it receives, and full names are built by walking parents
 * and joining names with "::". Those full names drive equality, hashing and path lookup. Root can
 * add an extra ad-hoc network grouped from project records. RootNode rebuilds a node tree from a
 * list of sections by walking each section's parents, and LocationNodeFinder resolves a
 * "::"-separated path back to a node by matching names child by child.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace obvoVan
{

    /// <summary>
    /// Keeps child locations or nodes keyed by UID and makes the collection's owner the parent of
    /// each added item, which is what lets FullName and the parent walks elsewhere work;
    /// enumeration yields items in dictionary order.
    /// </summary>
    internal class LocationCollectionBase<T, TBase> : IEnumerable<T> where T: TBase where TBase : IHaveAParent<TBase>
    {
        private readonly Dictionary<string, T> items;
        /// <summary>
        /// The owner assigned as Parent to every item passed to Add.
        /// </summary>
        private TBase parent;
        public LocationCollectionBase(TBase _parent)
        {
            items = new Dictionary<string, T>();
            parent = _parent;
        }
        public T this[string uid]
        {
            get
            {
                // A missing UID yields default(T), which is null for these reference types, rather
                // than throwing.
                if(items.ContainsKey(uid))
                {
                    return items[uid];
                }
                return default(T);
            }
        }
        public void Add(T item)
        {
            // Setting the parent before storing ties the item into the FullName chain; an item
            // whose UID is already present replaces the earlier one, so a UID is never held twice.
            item.Parent = parent;
            items[item.UID] = item;
        }

        public IEnumerator<T> GetEnumerator()
        {
            return items.Values.GetEnumerator();
        }
        IEnumerator IEnumerable.GetEnumerator()
        {
            return items.Values.GetEnumerator();
        }
    }

    internal class LocationCollection<T> : LocationCollectionBase<T, Location> where T : Location
    {
        public LocationCollection(Location _parent) : base(_parent) { }
    }
    internal class LocationNodeCollection<T> : LocationCollectionBase<T, LocationNode> where T : LocationNode
    {
        public LocationNodeCollection(LocationNode _parent) : base(_parent) { }
    }

    /// <summary>
    /// Base of the data tree: each location enumerates as the sections beneath it, and equality and
    /// hashing depend only on FullName, so two distinct objects with the same path compare equal
    /// and collapse into one group in hash-based grouping.
    /// </summary>
    internal abstract class Location : IEnumerable<Section>, IHaveAParent<Location>
    {
        public string UID { get; set; }
        public string Name { get; set; }
        public abstract LocationType Level { get; }

        /// <summary>
        /// Prefixes the parent's full name, so a null Parent makes this throw and every location
        /// that doesn't override it must be attached first. For section S in branch B of network N
        /// this gives "N::B::S", because Network overrides it to return only its own name.
        /// </summary>
        public virtual string FullName => Parent.FullName + "::" + Name;

        public Location Parent { get; set; }

        protected Location()
        { }
        /// <summary>
        /// Copies only UID and Name; Parent and any child collections start empty, so a copy must
        /// be added to a collection to regain its place in the tree.
        /// </summary>
        protected Location(Location other)
        {
            UID = other.UID;
            Name = other.Name;
        }
        public abstract IEnumerable<Location> Children { get; }

        /// <summary>
        /// Flattens descendants lazily: each child is itself an IEnumerable&lt;Section&gt;, so
        /// concatenation recurses until a Branch or Section override supplies the leaves.
        /// </summary>
        protected virtual IEnumerable<Section> AllSections
        {
            get
            {
                IEnumerable<Section> ret = new System.Collections.Generic.List<Section>();
                foreach (Location child in Children)
                {
                    ret = ret.Concat(child);
                }
                return ret;
            }
        }

        public override bool Equals(object obj)
        {
            if (!(obj is Location item))
            {
                return false;
            }

            return FullName == item.FullName;
        }

        public override int GetHashCode()
        {
            return 733961487 + EqualityComparer<string>.Default.GetHashCode(FullName);
        }
        public override string ToString()
        {
            return FullName;
        }

        public IEnumerator<Section> GetEnumerator() { return AllSections.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return AllSections.GetEnumerator(); }
    }
    internal class Root : Location
    {
        public override LocationType Level => LocationType.Root;
        /// <summary>
        /// The root's name is set to empty and networks don't use it as a prefix, so paths start at
        /// the network name.
        /// </summary>
        public override string FullName => Name;
        public LocationCollection<Network> Networks { get; }
        private Network _AdHoc;
        public  Network AdHoc
        {
            get
            {
                return _AdHoc;
            }
            // Attaches the ad-hoc network to this root so that a section under it can reach the
            // root through three Parent steps, as ConstructFromSectionList expects.
            private set
            {
                _AdHoc = value;
                _AdHoc.Parent = this;
            }
        }
        public Root()
        {
            Networks = new LocationCollection<Network>(this);
            Name = "";
        }

        /// <summary>
        /// Builds one ad-hoc network from the project records flagged AdHoc, with one branch per
        /// distinct use UID, and replaces any previous AdHoc. Each branch is named after its use
        /// UID and labelled from BranchUses, whose indexer throws if the UID is missing. Each
        /// record becomes a section keyed by its location unique ID, so when records in one use
        /// group share an ID, only the last one is kept.
        /// </summary>
        public void populateAdHocs(pc07.IAmDaldaraProject project, Dictionary<string,string> BranchUses)
        {
            var BranchUseXSectionGroups = from fdr in project.FDRs where fdr.AdHoc group fdr by fdr.SYS_FDRUseUID;
            Network adhocs = new Network();
            adhocs.UID = SMS04AddIn.UI.Utilities.MakeUniqueID();
            adhocs.Name = "Ad-Hoc";
            foreach(var useGroup in BranchUseXSectionGroups)
            {
                Branch branch = new Branch();
                branch.BranchUseUID = useGroup.Key;
                branch.BranchUseName = BranchUses[branch.BranchUseUID];
                branch.Name = useGroup.Key;
                branch.UID = SMS04AddIn.UI.Utilities.MakeUniqueID();
                foreach (var section in useGroup)
                {
                    Section imposter = new Section();
                    imposter.Name = section.LocationName;
                    imposter.SurfaceCategory = section.SYS_FDRSurfaceCategory;
                    imposter.SurfaceTypeName = section.SurfaceTypeName;
                    imposter.SurfaceTypeUID = section.SYS_FDRSurfaceTypeUID;
                    imposter.UID = section.UID_LocationUniqueID;
                    branch.Sections.Add(imposter);
                }
                adhocs.Branches.Add(branch);
            }

            AdHoc = adhocs;
        }

        private IEnumerable<Location> AdHocAsIEnumerable
        {
            get
            {
                var ret = new System.Collections.Generic.List<Location>();
                if (AdHoc != null)
                {
                    ret.Add(AdHoc);
                }
                return ret;
            }
        }

        /// <summary>
        /// Regular networks come first, followed by the ad-hoc network only once populateAdHocs has
        /// set it.
        /// </summary>
        public override IEnumerable<Location> Children => Networks.Concat(AdHocAsIEnumerable);
    }
    internal class Network : Location
    {
        public const string AdHocNetworkName = "Ad-Hoc";

        public override LocationType Level => LocationType.Network;
        /// <summary>
        /// Networks ignore the root's empty name, which keeps paths in the form
        /// "Network::Branch::Section".
        /// </summary>
        public override string FullName => Name;
        public Network() {
            Branches = new LocationCollection<Branch>(this);
        }
        /// <summary>
        /// Copies identity only; the new network starts with no branches.
        /// </summary>
        public Network(Network other) : base(other)
        {
            Branches = new LocationCollection<Branch>(this);
        }
        public LocationCollection<Branch> Branches { get; }
        public override IEnumerable<Location> Children => Branches;
    }
    internal class Branch : Location
    {
        public override LocationType Level => LocationType.Branch;
        public string BranchUseUID { get; set; }
        public string BranchUseName { get; set; }
        public LocationCollection<Section> Sections { get; }
        public Branch()
        {
            Sections = new LocationCollection<Section>(this);
        }
        public Branch(Branch other) : base(other)
        {
            Sections = new LocationCollection<Section>(this);
            BranchUseUID = other.BranchUseUID;
            BranchUseName = other.BranchUseName;
        }
        public override IEnumerable<Location> Children => Sections;
        /// <summary>
        /// A branch gathers its own sections directly instead of recursing through each section.
        /// </summary>
        protected override IEnumerable<Section> AllSections => Sections;
    }
    internal class Section : Location
    {
        public Section()
        { }
        public Section(Section other) : base(other)
        {
            SurfaceCategory = other.SurfaceCategory;
            SurfaceTypeName = other.SurfaceTypeName;
            SurfaceTypeUID = other.SurfaceTypeUID;
        }

        public override LocationType Level => LocationType.Section;
        public override IEnumerable<Location> Children => new System.Collections.Generic.List<Location>();
        /// <summary>
        /// A section counts as the single section beneath itself.
        /// </summary>
        protected override IEnumerable<Section> AllSections => new System.Collections.Generic.List<Section>() { this };
        public pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories SurfaceCategory { get; set; }
        public string SurfaceCategoryUID => pc07.ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(SurfaceCategory);
        public string SurfaceTypeName { get; set; }
        public string SurfaceTypeUID { get; set; }

        /// <summary>
        /// Falls back to an empty string when the section is not under a branch.
        /// </summary>
        public string BranchUseUID => (Parent as Branch)?.BranchUseUID ?? "";
        public string BranchUseName => (Parent as Branch)?.BranchUseName ?? "";
        public string BranchName => SplitPID(LocationType.Branch);
        public string NetworkName => SplitPID(LocationType.Network);
        /// <summary>
        /// Picks a segment of the "::"-split FullName using the level's numeric value minus one, so
        /// it depends on LocationType numbering matching segment order and on the section sitting
        /// under a network and a branch.
        /// </summary>
        private string SplitPID(LocationType level)
        {
            int index = (int)level - 1;
            return FullName.Split(new string[] { "::" }, StringSplitOptions.None)[index];
        }
    }

    /// <summary>
    /// Display counterpart of Location: wraps one location, holds its own parent and children, and
    /// exposes the tree through the UI tree-node interface; as in Location, equality and hashing
    /// use FullName.
    /// </summary>
    internal abstract class LocationNode : IEnumerable<Section>, IHaveAParent<LocationNode>, SMS04AddIn.UI.ITreeNode
    {
        public abstract Location Location { get; }
        public abstract LocationType Level { get; }
        public abstract string UID { get; }
        public abstract string Name { get; }
        public abstract string FullName { get; }
        public abstract IEnumerable<LocationNode> Children { get; }

        protected LocationNode()
        { }
        public virtual string MatchingProperty => "";
        /// <summary>
        /// Indents the name with four spaces for each level value above 1, so a level whose numeric
        /// value is 3 gets eight spaces; a null name becomes empty.
        /// </summary>
        string SMS04AddIn.UI.ITreeNode.ID
        {
            get
            {
                string id = Name ?? "";
                for (int i = 1; i < (int)Level; i++)
                {
                    id = "    " + id;
                }
                return id;
            }
        }
        IDictionary<string, object> SMS04AddIn.UI.ITreeNode.AdditionalData => new Dictionary<string, object>();
        /// <summary>
        /// Builds a new TreeNodes list from the current children on every access.
        /// </summary>
        SMS04AddIn.UI.TreeNodes SMS04AddIn.UI.ITreeNode.ChildNodes
        {
            get
            {
                var ret = new SMS04AddIn.UI.TreeNodes();
                foreach (var child in Children)
                {
                    ret.Add(child);
                }
                return ret;
            }
        }
        /// <summary>
        /// Sorts by Name each time it is enumerated, without changing Children.
        /// </summary>
        public IEnumerable<LocationNode> SortedChildren
        {
            get
            {
                return Children.OrderBy(child => child.Name);
            }
        }

        public LocationNode Parent { get; set; }

        protected virtual IEnumerable<Section> AllSections
        {
            get
            {
                IEnumerable<Section> ret = new System.Collections.Generic.List<Section>();
                foreach (LocationNode child in Children)
                {
                    ret = ret.Concat(child);
                }
                return ret;
            }
        }

        public bool IsExpanded {get; set; }

        public override bool Equals(object obj)
        {
            if (!(obj is LocationNode item))
            {
                return false;
            }

            return FullName == item.FullName;
        }

        public override int GetHashCode()
        {
            return 733961487 + EqualityComparer<string>.Default.GetHashCode(FullName);
        }

        public override string ToString()
        {
            return FullName;
        }

        public IEnumerator<Section> GetEnumerator() { return AllSections.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return AllSections.GetEnumerator(); }
    }
    /// <summary>
    /// Forwards identity and naming to the wrapped location so that node paths and equality match
    /// the data tree.
    /// </summary>
    internal abstract class LocationNode<SourceLocationType> : LocationNode where SourceLocationType: Location
    {
        protected LocationNode(SourceLocationType other)
        {
            StronglyTypedLocation = other;
        }

        public override Location Location => StronglyTypedLocation;
        public SourceLocationType StronglyTypedLocation { get; }

        public override LocationType Level => StronglyTypedLocation.Level;
        public override string UID => StronglyTypedLocation.UID;
        public override string Name => StronglyTypedLocation.Name;
        public override string FullName => StronglyTypedLocation.FullName;
    }
    internal class RootNode : LocationNode<Root>
    {
        public LocationNodeCollection<NetworkNode> Networks { get; }
        private RootNode(Root root) : base(root)
        {
            Networks = new LocationNodeCollection<NetworkNode>(this);
        }
        /// <summary>
        /// Builds a tree that holds only the given sections: they are grouped by grandparent
        /// (network) and then by parent (branch), with one node made per group. Each section must
        /// sit under a Branch under a Network, or the casts fail. Grouping uses Location equality,
        /// so networks or branches with the same FullName merge into one node.
        /// </summary>
        public RootNode(Root root, IEnumerable<Section> sections) : this (root)
        {
            var sectionsGroupedByNetwork = sections.GroupBy(
                section => section.Parent.Parent);
            foreach (var networkGroup in sectionsGroupedByNetwork)
            {
                var networkNode = new NetworkNode((Network)networkGroup.Key);
                var sectionsGroupedByBranch = networkGroup.GroupBy(
                    section => section.Parent);
                foreach (var branchGroup in sectionsGroupedByBranch)
                {
                    var branchNode = new BranchNode((Branch)branchGroup.Key);
                    foreach(var section in branchGroup)
                    {
                        branchNode.Sections.Add(new SectionNode(section));
                    }
                    networkNode.Branches.Add(branchNode);
                }
                Networks.Add(networkNode);
            }
        }
        /// <summary>
        /// Takes the root from the first section's third ancestor; later sections don't change it,
        /// so all of them are assumed to share one root. An empty sequence throws
        /// ArgumentException.
        /// </summary>
        public static RootNode ConstructFromSectionList(IEnumerable<Section> sections)
        {
            Root root = null;
            foreach (Section section in sections)
            {
                if (root == null)
                {
                    root = (Root)section.Parent.Parent.Parent;
                }
            }
            if (root == null)
            {
                throw new ArgumentException($"Could not identify the {nameof(Root)} to use because sections was empty. Try calling a constructor instead.");
            }
            return new RootNode(root, sections);
        }
        public override IEnumerable<LocationNode> Children => Networks;
    }
    internal class NetworkNode : LocationNode<Network>
    {
        public LocationNodeCollection<BranchNode> Branches { get; }
        public NetworkNode(Network other) : base(other)
        {
            Branches = new LocationNodeCollection<BranchNode>(this);
        }
        public override IEnumerable<LocationNode> Children => Branches;
    }
    internal class BranchNode : LocationNode<Branch>
    {
        /// <summary>
        /// Matching uses the branch use UID at branch level and the surface category UID at section
        /// level; the base default is an empty string.
        /// </summary>
        public override string MatchingProperty => BranchUseUID;
        public string BranchUseUID => StronglyTypedLocation.BranchUseUID;
        public string BranchUseName => StronglyTypedLocation.BranchUseName;

        public LocationNodeCollection<SectionNode> Sections { get; }
        public BranchNode(Branch other) : base(other)
        {
            Sections = new LocationNodeCollection<SectionNode>(this);
        }
        public override IEnumerable<LocationNode> Children => Sections;
    }
    internal class SectionNode : LocationNode<Section>
    {
        public override string MatchingProperty => SurfaceCategoryUID;

        public SectionNode(Section other) : base(other) { }

        public override IEnumerable<LocationNode> Children => new System.Collections.Generic.List<LocationNode>();
        protected override IEnumerable<Section> AllSections => new System.Collections.Generic.List<Section>() { StronglyTypedLocation };

        public pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories SurfaceCategory => StronglyTypedLocation.SurfaceCategory;
        public string SurfaceCategoryUID => StronglyTypedLocation.SurfaceCategoryUID;
        public string SurfaceTypeName => StronglyTypedLocation.SurfaceTypeName;
        public string SurfaceTypeUID => StronglyTypedLocation.SurfaceTypeUID;

        public string BranchUseUID => StronglyTypedLocation.BranchUseUID;
        public string BranchUseName => StronglyTypedLocation.BranchUseName;
        public string BranchName => StronglyTypedLocation.BranchName;
        public string NetworkName => StronglyTypedLocation.NetworkName;
    }

    /// <summary>
    /// Resolves a "::"-separated path to a node in any tree type, with subclasses supplying each
    /// node's location and children.
    /// </summary>
    internal abstract class LocationFinder<T> where T : class
    {
        protected LocationFinder()
        { }
        protected abstract Location GetLocationForNode(T node);
        protected abstract IEnumerable<T> GetChildrenForNode(T node);
        /// <summary>
        /// Consumes the path from its end: the last entry names the current node and is dropped
        /// without checking, then the new last entry selects the first child with that name.
        /// Returns null as soon as a segment has no match. The list is changed in place.
        /// </summary>
        private T findNode(T thisNode, List<string> nodeNamePath)
        {
            nodeNamePath.RemoveAt(nodeNamePath.Count - 1);
            if (nodeNamePath.Count == 0)
            {
                return thisNode;
            }
            var childNode = GetChildrenForNode(thisNode).Where(node => GetLocationForNode(node).Name == nodeNamePath.Last()).FirstOrDefault();
            if (childNode == null)
            { return null; }
            else
            {
                return findNode(childNode, nodeNamePath);
            }
        }
        /// <summary>
        /// Example from a root node named "": pid "N::B::S" becomes [S, B, N, ""]; findNode drops
        /// "", finds child N, drops N, finds B, drops B, finds S, drops S and returns the S node. A
        /// pid equal to the start node's own FullName returns that node at once; any other blank
        /// pid returns null.
        /// </summary>
        public T findNodeByPID(T thisNode, string pid)
        {
            if (pid == GetLocationForNode(thisNode).FullName)
            {
                return thisNode;
            }
            if (string.IsNullOrWhiteSpace(pid))
            {
                return null;
            }
            List<string> nodeNamePath = new List<string>(pid.Split(new string[] { "::" }, StringSplitOptions.None).AsEnumerable().Reverse());
            nodeNamePath.Add(GetLocationForNode(thisNode).Name);
            return findNode(thisNode, nodeNamePath);
        }
    }
    /// <summary>
    /// Walks LocationNode trees using each node's wrapped location name and its Children.
    /// </summary>
    internal class LocationNodeFinder : LocationFinder<LocationNode>
    {
        protected override IEnumerable<LocationNode> GetChildrenForNode(LocationNode node)
        {
            return node.Children;
        }
        protected override Location GetLocationForNode(LocationNode node)
        {
            return node.Location;
        }
    }
}
