/*
 * Dialog that binds a helper for the source and destination nodes to a new controller, then either
 * just closes or first passes the matching grid to the parent controller.
 */
using System.Windows.Forms;

namespace obvoVan
{
    public partial class RelocateMatchingForm : Form
    {
        private RelocatePCDataController parentController;

        internal RelocateMatchingForm(RelocatePCDataController _parentController, LocationNode sourceSelectedNode, LocationNode destSelectedNode)
        {
            InitializeComponent();
            parentController = _parentController;
            RelocateMatchingController controller = new RelocateMatchingController(this);
            using (parentController.BusyMouse(true))
            {
                // The using block ends the BusyMouse scope once binding returns or throws.
                controller.AddBinding<RelocateMatchingFormHelper>(new RelocateMatchingFormHelper(this, controller, sourceSelectedNode, destSelectedNode));
            }
        }

        internal void closeWithoutApplyingChanges()
        {
            Close();
        }

        internal void closeAndApplyChanges(MatchingGridHelper MatchingGrid)
        {
            // Applied before Close, while the form is still open.
            parentController.OnApplyButtonPressed(MatchingGrid);
            Close();
        }
    }
}
