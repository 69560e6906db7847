using System.Windows.Forms;

namespace peldeNia
{
    /// <summary>
    /// Reviews and edits the comments of a layer model; the edited text is read back through
    /// returnValue after OK.
    /// </summary>
    public partial class Comments : Form
    {
        public Comments()
        {
            InitializeComponent();
        }

        public void text(string comments)
        {
            txtComments.Text = comments;
        }

        /// <summary>
        /// The comments can be read but not changed, and only Close is offered.
        /// </summary>
        public void SetReadonly()
        {
            txtComments.ReadOnly = true;
            cmdOK.Visible = false;
            cmdCancel.Text = "Close";
        }

        public string returnValue => txtComments.Text;
    }
}
