namespace obvoVan
{
    /// <summary>
    /// The level of a location in the network, branch, section tree. The values are depths: a
    /// section's full name "Network::Branch::Section" holds the name of level N at index N - 1.
    /// </summary>
    internal enum LocationType
    {
        Root = 0,
        Network = 1,
        Branch = 2,
        Section = 3
    }

    /// <summary>
    /// An item of a location tree, known by its UID, that its collection makes the child of a parent.
    /// </summary>
    internal interface IHaveAParent<T>
    {
        T Parent { get; set; }
        string UID { get; }
    }
}
