/*
 * Runs the destination tree grid, which lists the inventory sections that have no feature data
 * record in the selected project, and accepts drops from the source tree. A drop selects the whole
 * row under the pointer and asks the controller to try a move. That call reruns the selection
 * checks, because the selection was set in code. OnShutDown detaches the drag handlers before the
 * base shutdown.
 */
using C1.Win.C1FlexGrid;
using pc07;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace obvoVan
{
    internal class InventoryDestinationTreeHelper : InventoryTreeHelper
    {
        internal InventoryDestinationTreeHelper(RelocatePCDataController controller, RelocatePCData form,
            BindingBase parent, System.Func<IAmDaldaraProject> projectFactory)
            : base(controller, form.treeDestination, parent, false)
        {
            NodeFactory = () =>
            {
                return SectionFilter(projectFactory());
            };
            // Manual modes turn off the grid's built-in dragging, so only the DragOver and
            // DragDrop handlers below react to drops.
            ctl.DragMode = DragModeEnum.Manual;
            ctl.DropMode = DropModeEnum.Manual;

            ctl.DragOver += Ctl_DragOver;
            ctl.DragDrop += Ctl_DragDrop;
        }

        public override void OnShutDown()
        {
            ctl.DragDrop -= Ctl_DragDrop;
            ctl.DragOver -= Ctl_DragOver;

            base.OnShutDown();
        }

        private void Ctl_DragOver(object sender, DragEventArgs e)
        {
            // Only a DragDropToken payload, which the source tree creates, gets the Move effect.
            // Other data leaves the effect as it was, so the drop is ignored.
            if (e.Data.GetDataPresent(typeof(DragDropToken)))
            {
                e.Effect = DragDropEffects.Move;
            }
        }

        private void Ctl_DragDrop(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(typeof(DragDropToken)) && e.Effect == DragDropEffects.Move)
            {

                // The drop coordinates are screen-based and must be converted to client
                // coordinates before hit testing.
                var clientPoint = ctl.PointToClient(new System.Drawing.Point(e.X, e.Y));
                var hit = ctl.HitTest(clientPoint.X, clientPoint.Y);
                var row = hit.Row;
                // Rows at or below 0 are ignored, so a drop on row 0 or outside any row does
                // nothing.
                if (row > 0)
                {
                    ctl.Select(row, 0, row, ctl.Cols.Count - 1, false);
                    controller.TryMove();
                }
            }
        }

        private IEnumerable<Section> SectionFilter(IAmDaldaraProject project)
        {
            if (project == null)
            {
                // With no project selected, the tree is shown empty.
                return new List<Section>();
            }

            var fdrs = project.FDRs.Where(fdr => fdr != null);
            // Sections are joined to the project's records by section UID against each record's
            // location UID. Except then removes those sections, leaving the ones with no data in
            // this project.
            var projectSections = controller.DataRoot.Join(fdrs, section => section.UID, fdr => fdr.UID_LocationUniqueID, (section, fdr) => section);

            return controller.DataRoot.Except(projectSections);
        }
    }
}
