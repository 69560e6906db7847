/*
 * Controls the matching dialog. It compares two location nodes by level and matching property, and
 * it enables the apply button from a flag the grid helper provides.
 */
using System.Windows.Forms;
namespace obvoVan
{
    internal class RelocateMatchingController : RelocateBaseController
    {
        private Button apply;

        public RelocateMatchingController(RelocateMatchingForm form) : base(form)
        {
            apply = form.cmdApplyMatch;
        }

        public bool CheckBranchUseOrSurfaceCategoryDependingOnLevel(LocationNode anNBSData, LocationNode anotherNBSData)
        {
            // Nodes on different levels never match, even when their matching properties are
            // equal.
            if (anNBSData.Level != anotherNBSData.Level)
            {
                return false;
            }

            return anNBSData.MatchingProperty == anotherNBSData.MatchingProperty;
        }

        public void OnGridChanged(bool canApply)
        {
            apply.Enabled = canApply;
        }
    }
}
