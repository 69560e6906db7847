/*
 * Hands the project helpers the site and project combo boxes, the new, rename, copy and delete
 * buttons, and the location, comments, date and service fields, without tying them to one control
 * class.
 */
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The site, project and project detail controls of uscEvaluationMain.
    /// </summary>
    public interface IEvaluationEditUI
    {
        ComboBox SiteCombobox { get; }
        ComboBox EvaluationCombobox { get; }
        Button EvalationNewCommand { get; }
        Button EvalationRenameCommand { get; }
        Button EvalationCopyCommand { get; }
        Button EvalationDeleteCommand { get; }
        TextBox LocationTextbox { get; }
        TextBox CommentsTextbox { get; }
        DateTimePicker EvaluationDate { get; }
        ComboBox ServiceCombobox { get; }
    }
}
