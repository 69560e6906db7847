using pc07;
using System.Windows.Forms;
using pc07.UI.Common;
using peldeNia;
using pcToolsCore;
using System.Windows.Forms.VisualStyles;
using SMS04AddIn.ORMapping;
using static System.Net.Mime.MediaTypeNames;
using System.Resources;

namespace obvoVan
{
    /// <summary>
    /// MUST subscribe binding's "project" event to the BindingChanged event in this class.
    /// </summary>
    class ProjectTreeSelectorController : peldeNia.Evaluation_Checklist_ControllerBase
    {
        public ProjectTreeSelectorController()
        {

        }

        /// <summary>
        /// Just pick one so we can tell that we're looking at an Evaluation Section or Child Section
        /// </summary>
        override protected Evaluation_Test_Types testType => Evaluation_Test_Types.NONE;
      



        /// <summary>
        /// Saves changes to the project but is more specialized than that because it also saves changes to the CheckList if needed.
        /// </summary>
        public override void SavePendingChanges()
        {
            base.SavePendingChanges();
            // Runs after the base save, so the project is saved last; a null Project skips this
            // step and leaves only the base save.
            if (Project != null) ((ISaveChanges)Project).SaveChanges();
        }

        /// <summary>
        /// False means the picker does not accept a selection with no section chosen.
        /// </summary>
        protected override bool AllowEmptySectionSelection => false;


        /// <summary>
        /// Return whether project has FDR's holding inventory features.
        /// </summary>
        internal bool ProjectHasInventoryFDRs
        {
            get
            {
                if (Project == null) return false;

                // Any one FDR that is neither AdHoc nor unassigned is enough, so the loop stops at
                // the first match; an empty FDRs list gives false.
                foreach (IFeatureDataRecord IAAFDR in Project.FDRs)
                {
                    if (!IAAFDR.AdHoc && (!IAAFDR.IsUnassigned))
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        protected override void OnProjectsListChanged(bool reloadList, bool projectsModified)
        {

            // With no EvaluationsHelper binding the date list is not refreshed and the change is
            // ignored.
            EvaluationsHelper evalHelper = GetBinding<EvaluationsHelper>();
            if (evalHelper != null)
                evalHelper.LoadComboBoxProjectDates(reloadList, projectsModified);
        }

        /// <summary>
        /// Null when no selector-mode project and section has been saved.
        /// </summary>
        internal string ProjectUIDFromPreferences => SelectorModeSelectedProjectAndSection?.SelectedProjectUID;
    }
}
