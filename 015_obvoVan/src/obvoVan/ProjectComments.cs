using SMS04AddIn.UI;
using SMS04.ApplicationAddIns;
using pc07;

namespace obvoVan
{
    /// <summary>
    /// This was copied from the APE UI Comments class.  No modifications other than 
    /// adjusting the constructors.
    /// </summary>
    internal class ProjectComments : TextHelper
    {
        internal ProjectComments(ProjectValuesController controller, IEvaluationUI UI, Projects Project)
            : base(controller, UI.EvaluationMain.CommentsTextbox, "descriptive material about this base evaluation", Project)
        {}
        
        /// <summary>
        /// With no project, an empty string is shown and edits are dropped.
        /// </summary>
        protected override string StringValue
        {
            get { return this.controller.Project?.ProjectComments ?? ""; }
            set
            {
                if( this.controller.Project != null)
                { 
                    this.controller.Project.ProjectComments = value;
                    // Each change is saved immediately.
                    this.controller.SavePendingChanges();
                }
            }
        }
    }
} 
