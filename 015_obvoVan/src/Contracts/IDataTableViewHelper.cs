using System.Data;

namespace obvoVan
{
    /// <summary>
    /// Fills the shared DataTableViewer with a table. PrepareFormForDisplay returns false when the
    /// viewer is not to be shown.
    /// </summary>
    public interface IDataTableViewHelper
    {
        bool AutosizeFormColumns { get; }
        bool PrepareFormForDisplay(DataTableViewer form, DataTable theData);
        void AfterFormShown();
    }
}
