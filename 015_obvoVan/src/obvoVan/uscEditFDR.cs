/*
 * User control showing two tabs of pavement inventory and inspection fields.
 */
using System.Windows.Forms;

namespace obvoVan
{
    public partial class uscEditFDR : UserControl
    {
        public uscEditFDR()
        {
            // Control fields stay null until this call creates them.
            InitializeComponent();
        }
    }
}
