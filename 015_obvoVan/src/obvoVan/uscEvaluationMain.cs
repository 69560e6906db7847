/*
 * Exposes the evaluation editor's controls through explicit IEvaluationEditUI members, so code
 * holding the interface can fill the combo boxes, wire the New, Copy, Rename and Delete buttons
 * and read the description, comments and date without going through the designer fields. Each
 * getter returns the live control instance, so handlers attached through the interface act on the
 * controls shown on screen.
 */
namespace obvoVan
{
    public partial class uscEvaluationMain : System.Windows.Forms.UserControl, IEvaluationEditUI
    {
        public uscEvaluationMain()
        {
            InitializeComponent();
        }

        public string TextGroupboxLabel
        {
            get { return grpEvaluation.Text; }
            set { grpEvaluation.Text = value; }
        }

        #region IEvaluationEditUI Implementation
        /// <summary>
        /// The site combo box starts hidden in the designer layout, yet it is still handed out and
        /// can be filled and read like the others.
        /// </summary>
        System.Windows.Forms.ComboBox IEvaluationEditUI.SiteCombobox
        {
            get { return cboSite; }
        }

        System.Windows.Forms.ComboBox IEvaluationEditUI.EvaluationCombobox
        {
            get
            {
                return cboEvaluations;
            }
        }

        System.Windows.Forms.Button IEvaluationEditUI.EvalationNewCommand
        {
            get
            {
                return cmdNewEvaluation;
            }
        }

        System.Windows.Forms.Button IEvaluationEditUI.EvalationRenameCommand
        {
            get
            {
                return cmdRenameEvaluation;
            }
        }

        System.Windows.Forms.Button IEvaluationEditUI.EvalationCopyCommand
        {
            get
            {
                return cmdCopyEvaluation;
            }
        }

        System.Windows.Forms.Button IEvaluationEditUI.EvalationDeleteCommand
        {
            get
            {
                return cmdDeleteEvaluation;
            }
        }

        /// <summary>
        /// The label beside this box reads Description, and both this box and the comments box cap
        /// input at 50 characters.
        /// </summary>
        System.Windows.Forms.TextBox IEvaluationEditUI.LocationTextbox
        {
            get
            {
                return txtLocation;
            }
        }

        System.Windows.Forms.TextBox IEvaluationEditUI.CommentsTextbox
        {
            get
            {
                return txtComments;
            }
        }

        System.Windows.Forms.DateTimePicker IEvaluationEditUI.EvaluationDate
        {
            get
            {
                return dtpDate;
            }
        }

        System.Windows.Forms.ComboBox IEvaluationEditUI.ServiceCombobox
        {
            get
            {
                return cboService;
            }
        }



        #endregion

    }
}
