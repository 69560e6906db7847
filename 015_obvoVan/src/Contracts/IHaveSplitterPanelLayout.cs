using System.Collections.Generic;
using System.Windows.Forms;
using C1.Win.C1SplitContainer;

namespace obvoVan
{
    /// <summary>
    /// A screen whose splitter panel sizes are saved and restored by PanelLayoutHelper, under the
    /// setting named SettingUID.
    /// </summary>
    public interface IHaveSplitterPanelLayout
    {
        Button LayoutMenuButton { get; }
        Dictionary<string, C1SplitterPanel> SplitterPanels { get; }
        string SettingUID { get; }
    }
}
