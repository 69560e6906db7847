using System.Windows.Forms;
using pc07;
using pcToolsCore;

namespace obvoVan
{
    /// <summary>
    /// Detailed layered elastic results of a layer model: the stresses and strains at the depths
    /// the user lists, for one vehicle and gross weight of the traffic and the chosen LE method.
    /// DetailedLEResultsFormHelper and its grids do the work.
    /// </summary>
    public partial class DetailedLEResults : Form
    {
        /// <summary>
        /// The layer model may belong to another project than the one whose traffic is used.
        /// </summary>
        public DetailedLEResults(IAmDaldaraProject project, ILayerSet layerModel)
        {
            InitializeComponent();
            var controller = new DetailedLEResultsController(project, layerModel);
            controller.AddBinding(new DetailedLEResultsFormHelper(controller, this));
        }
    }
}
