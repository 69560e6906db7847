using System.Windows.Forms;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// The layer model grid of an evaluation screen and its buttons.
    /// </summary>
    public interface IHaveGridLayersets
    {
        C1FlexGridExtended GridLayersets { get; }
        Button CmdNewModel { get; }
        Button CmdCopyModel { get; }
        Button CmdDeleteModel { get; }
        Button CmdRenameModel { get; }
        CheckBox OrderBySectionIDCheckBox { get; }
    }
}
