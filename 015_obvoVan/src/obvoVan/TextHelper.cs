using System.Windows.Forms;
using SMS04AddIn.UI;
using pcToolsCore;

namespace obvoVan
{
    /// <summary>
    /// This was copied from the APE UI TextHelper class.
    /// </summary>
    abstract internal class TextHelper : TextBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Text box bound to the current project. It is editable only when an unlocked project
        /// exists.
        /// </summary>
        internal TextHelper(ProjectValuesController controller, TextBox ctl, string ToolTipText, BindingBase parent)
            : base(controller, ctl, ToolTipText, "Evaluation Manager", true, parent)
        { }       

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // disable it if there is a project and locked, or no project
            this.ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }
}
