/*
 * Read-only dialog that shows import results; its OK button, also bound to Escape, closes it.
 */
using System;
using System.Windows.Forms;

namespace obvoVan
{
    public partial class EvaluationImportResults : Form
    {
        public EvaluationImportResults()
        {
            InitializeComponent();
        }

        private void cmdOK_Click(Object sender, EventArgs e)
        {
            Close();
        }
    }
}
