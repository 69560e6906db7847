using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// Moves the evaluation data of an evaluation project from sections to other sections: the
    /// source tree lists the sections with data, the destination tree those without. Move (or a
    /// drag from source to destination) moves one section at once, or opens RelocateMatchingForm
    /// to pair several. RelocatePCDataController and its helpers do the work.
    /// </summary>
    public partial class RelocatePCData : Form
    {
        public RelocatePCData()
        {
            InitializeComponent();
            // The controller drives the move button itself; it has no use for an apply button.
            var controller = new RelocatePCDataController(this, cmdMove, null);
            controller.AddBinding(new RelocatePCDataFormHelper(this, controller));
        }
    }
}
