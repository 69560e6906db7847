using SMS04AddIn;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI; //BindingHelperForm, DataGridViewHelper, pcStyles, FormControllerBase
using System.Data;

namespace obvoVan
{
    class EvaluationImportResultsController : pc07.UI.Common.pcFormControllerBase<IDataContext>
    {
        internal EvaluationImportResultsController() { }

        /// <summary>
        /// Builds a new form and its helpers for each call and blocks until the user closes the
        /// dialog.
        /// </summary>
        internal void Display(string formCaption, string failureMessage, DataTable results)
        {
            // Create the form controller, and the associated form (which starts hidden).
            EvaluationImportResults form = new EvaluationImportResults();
            EvaluationImportResultsFormHelper helper = new EvaluationImportResultsFormHelper(this, form, formCaption, failureMessage);
            // The form helper must be bound before Display so the controller owns it while the
            // dialog is shown.
            AddBinding(helper);

            helper.Display(results);
        }
    }

    /// <summary>
    /// Encapsulates the use of the form itself
    /// </summary>
    class EvaluationImportResultsFormHelper : BindingHelperForm<EvaluationImportResultsController, EvaluationImportResults>
    {
        private readonly EvaluationImportResultsGridHelper _gridHelper;

        internal EvaluationImportResultsFormHelper
            (EvaluationImportResultsController controller, EvaluationImportResults form, string formCaption, string failureMessage)
            : base(controller, form, "", "", form.cmdOK)
        {
            form.Text = formCaption;
            // A null or empty failure message hides the text box, leaving only the grid visible.
            if (string.IsNullOrEmpty(failureMessage))
            {
                form.txtImportResult.Visible = false;
            }
            else
            {
                form.txtImportResult.Text = failureMessage;
            }
            // Given the simple structure we need here, a flex grid would be fine too.
            _gridHelper = new EvaluationImportResultsGridHelper(controller, form, this);
            controller.AddBinding(_gridHelper);
        }

        /// <summary>
        /// The data source is set before ShowDialog because ShowDialog does not return until the
        /// dialog closes.
        /// </summary>
        internal void Display(DataTable result)
        {
            _gridHelper.SetDataSource(result);

            Form.ShowDialog();
        }
    }

    /// <summary>
    /// Encapsulates the datagridview used to show the results
    /// </summary>
    class EvaluationImportResultsGridHelper : DataGridViewHelper<EvaluationImportResultsController, EvaluationImportResults>
    {
        internal EvaluationImportResultsGridHelper
            (EvaluationImportResultsController controller, EvaluationImportResults form, BindingBase parent)
            : base(controller, form.dgvResults, "", "", true, parent, null, null, null, null, null, null)
        { }

        /// <summary>
        /// The grid shows the columns of whatever table is given.
        /// </summary>
        internal void SetDataSource(DataTable source)
        {
            ctl.DataSource = source;
        }
    }
}
