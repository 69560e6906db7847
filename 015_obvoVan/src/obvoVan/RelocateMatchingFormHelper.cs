/*
 * Sets up the matching dialog. It builds the matching grid, fills it from the source and
 * destination selections when a source is given, registers the grid with the controller, and sets
 * the apply button's enabled state from the grid. Apply closes the form and passes the grid along
 * so its matches can be applied. Close closes the form without applying anything, and OnShutDown
 * detaches both click handlers.
 */
using SMS04AddIn.UI;
using System;
using System.Windows.Forms;

namespace obvoVan
{
    internal class RelocateMatchingFormHelper : BindingHelperForm<RelocateMatchingController, RelocateMatchingForm>
    {
        private MatchingGridHelper MatchingGrid { get; set; }
        internal RelocateMatchingFormHelper(RelocateMatchingForm form, RelocateMatchingController controller, 
            LocationNode sourceSelectedNode, LocationNode destSelectedNode) : base(controller, form, "", "Relocate PCASE Data", form.cmdClose)
        {
            MatchingGrid = new MatchingGridHelper(controller, form.c1gridMatch, this);
            // With no source node, the grid is left unfilled and CanApply decides the initial
            // button state.
            if (sourceSelectedNode != null)
            {
                MatchingGrid.PopulateGrid(sourceSelectedNode, destSelectedNode);
            }
            controller.AddBinding(MatchingGrid);

            form.cmdApplyMatch.Click += CmdApplyMatch_Click;
            form.cmdClose.Click += CmdClose_Click;
            controller.OnGridChanged(MatchingGrid.CanApply);
        }
        public override void OnShutDown()
        {
            Form.cmdClose.Click -= CmdClose_Click;
            Form.cmdApplyMatch.Click -= CmdApplyMatch_Click;
            base.OnShutDown();
        }
        void CmdClose_Click(object sender, System.EventArgs e)
        {
            Form.closeWithoutApplyingChanges();
        }
        void CmdApplyMatch_Click(object sender, System.EventArgs e)
        {
            Form.closeAndApplyChanges(MatchingGrid);
        }
    }
}
