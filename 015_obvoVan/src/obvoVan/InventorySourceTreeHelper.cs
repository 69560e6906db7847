/*
 * Runs the source tree grid, which lists only the sections that have a feature data record in the
 * selected project, and starts a drag when the user presses on a cell. The drag carries an empty
 * DragDropToken that the destination tree recognises by its type. What moves is read afterwards
 * from the two trees' selections, not from the token.
 */
using C1.Win.C1FlexGrid;
using pc07;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
namespace obvoVan
{
    //Empty Class allowing type safe Token for DragDrop
    class DragDropToken
    {
    }

    internal class InventorySourceTreeHelper : InventoryTreeHelper
    {
        private IEnumerable<Section> SectionFilter(IAmDaldaraProject project)
        {
            if (project == null)
            {
                return new List<Section>();
            }

            var fdrs = project.FDRs.Where(fdr => fdr != null);
            // Distinct collapses a section that joins to several records into a single entry, so
            // it appears once in the tree.
            var projectSections = controller.DataRoot.Join(fdrs, section => section.UID, fdr => fdr.UID_LocationUniqueID, (section, fdr) => section).Distinct();

            return projectSections;
        }

        internal InventorySourceTreeHelper(RelocatePCDataController controller, RelocatePCData form,
            BindingBase parent, Func<IAmDaldaraProject> projectFactory)
            : base(controller, form.treeSource, parent, true)
        {
            NodeFactory = () =>
            {
                return SectionFilter(projectFactory());
            };
            ctl.DragMode = DragModeEnum.Manual;
            ctl.DropMode = DropModeEnum.Manual;

            ctl.MouseDown += Ctl_MouseDown;
        }

        public override void OnShutDown()
        {
            ctl.MouseDown -= Ctl_MouseDown;
            base.OnShutDown();
        }

        private void Ctl_MouseDown(object sender, MouseEventArgs e)
        {
            var hit = ctl.HitTest(e.X, e.Y);
            // Only a press on a cell starts a drag. Presses on other parts of the grid don't.
            if (hit.Type == HitTestTypeEnum.Cell)
            {
                
                ctl.DoDragDrop(new DragDropToken(), DragDropEffects.Move);
            }
        }
    }
}
