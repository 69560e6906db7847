using pc07.DS;

namespace obvoVan
{
    /// <summary>
    /// A controller that edits one section (feature data record) of a project; the section editor
    /// helpers read and write the section through it.
    /// </summary>
    public interface IControllerWithAnFDR
    {
        pcToolsCore.IFeatureDataRecord FDR { get; }
        IAmDaldaraDataContext DataContext { get; }
        void SetPropertiesRefreshed();
        bool AllowSurfaceCategoryChange();
        pcToolsCore.ICollectFeatureDataRecords FDRCollection { get; }
        bool ProjectHasFrost { get; }
    }
}
