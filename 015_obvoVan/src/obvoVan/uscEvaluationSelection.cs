/*
 * Shows one combo box and one button in a captioned group and hands them to IEvaluationSelectionUI
 * callers as the project combo box and edit command. Its caption and button text can be changed at
 * run time.
 */
namespace obvoVan
{
    public partial class uscEvaluationSelection : System.Windows.Forms.UserControl, IEvaluationSelectionUI
    {
        public uscEvaluationSelection()
        {
            InitializeComponent();
        }

        public string TextProjectItemName
        {
            get { return grpEvaluations.Text; }
            set { grpEvaluations.Text = value; }
        }

        public string TextProjectEditButtonName
        {
            get { return cmdEvaluationManager.Text; }
            set { cmdEvaluationManager.Text = value; }
        }


        System.Windows.Forms.ComboBox IEvaluationSelectionUI.ProjectComboBox
        {
            get { return cmbEvaluationDates; }
        }

        System.Windows.Forms.Button IEvaluationSelectionUI.ProjectEditCommand
        {
            get { return cmdEvaluationManager; }
        }
    }
}
