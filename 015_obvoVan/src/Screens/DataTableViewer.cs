using System;
using System.Data;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// Shows a table of calculated values (F factors, pass-to-coverage ratios, calculation
    /// messages) in a read-only grid; an IDataTableViewHelper fills it.
    /// </summary>
    public partial class DataTableViewer : Form
    {
        public DataTableViewer()
        {
            InitializeComponent();
        }

        public static void ShowFFactorsDialog(DataTable theData, bool isEnglishUnits)
        {
            ShowTable(new FFactorFormHelper(isEnglishUnits), theData);
        }

        public static void ShowPCRDialog(DataTable theData)
        {
            ShowTable(new PCRFormHelper(), theData);
        }

        public static void ShowResultCalculationInfoMessagesDialog(DataTable theData, string formCaption)
        {
            ShowTable(new ResultCalculationMessageFormHelper(formCaption), theData);
        }

        /// <summary>
        /// The viewer is shown only when the helper's PrepareFormForDisplay returns true.
        /// </summary>
        private static void ShowTable(IDataTableViewHelper helper, DataTable theData)
        {
            using (var form = new DataTableViewer())
            {
                if (!helper.PrepareFormForDisplay(form, theData))
                    return;
                if (helper.AutosizeFormColumns)
                    form.dgvData.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
                form.Shown += (sender, e) => helper.AfterFormShown();
                form.ShowDialog();
            }
        }
    }
}
