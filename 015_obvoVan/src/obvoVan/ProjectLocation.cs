using SMS04AddIn.UI;
using SMS04.ApplicationAddIns;

namespace obvoVan
{
    /// <summary>
    /// This was copied from the APE UI Project_Location class.  No modifications other than 
    /// adjusting the constructors.
    /// </summary>
    internal class ProjectLocation : TextHelper
    {
        internal ProjectLocation(ProjectValuesController controller, IEvaluationUI UI, Projects Project)
            : base(controller, UI.EvaluationMain.LocationTextbox, "indicates a general location", Project)
        {
        }

        /// <summary>
        /// With no project, an empty string is shown and writes are ignored.
        /// </summary>
        protected override string StringValue
        {
            get { return this.controller.Project?.ProjectLocation ?? ""; }
            set
            {
                if (this.controller.Project != null)
                {
                    this.controller.Project.ProjectLocation = value;
                    // Each write is saved at once and does not wait for a separate save action.
                    this.controller.SavePendingChanges();
                }
            }
        }
    }
}
