using pcToolsCore;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// This was copied from the APE UI Designer_Name class.  No modifications other than 
    /// adjusting the constructors.
    /// </summary>
    internal class Designer_Name : TextHelper
    {
        /// <summary>
        /// Edits the designer name on the current project.
        /// </summary>
        internal Designer_Name(ProjectValuesController Controller, IEvaluationUI UI, BindingBase Parent)
            : base(Controller, UI.DesignerTextbox, "", Parent)
        {}

        protected override string StringValue
        {
            // Unlike the other project text fields, this one does not guard against a null project
            // and does not save after a write.
            get { return this.controller.Project.ProjectDesigner; }
            set { this.controller.Project.ProjectDesigner = value; }
        }
    }
}
