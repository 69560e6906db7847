using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The project list and its edit button (uscEvaluationSelection).
    /// </summary>
    public interface IEvaluationSelectionUI
    {
        ComboBox ProjectComboBox { get; }
        Button ProjectEditCommand { get; }
    }

    /// <summary>
    /// A screen that holds a project selection panel.
    /// </summary>
    public interface IHaveEvaluationSelectionUI
    {
        IEvaluationSelectionUI EvaluationSelectionUI { get; }
    }
}
