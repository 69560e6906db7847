using System.Windows.Forms;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

namespace obvoVan
{
    // used as a base class only
    abstract internal class CheckboxHelper : CheckBox<ProjectValuesController, Form>
    {
        /// <summary>
        /// Check box bound to the current project. It has no tooltip or error caption.
        /// </summary>
        public CheckboxHelper(ProjectValuesController Controller, CheckBox ctl, BindingBase parent)
            : base(Controller, ctl, "", "", false, parent)
        {}

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // disable it if there is a project and locked, or no project
            this.ctl.Enabled = controller.Project?.PreventChanges == false;
        }
    }
}
