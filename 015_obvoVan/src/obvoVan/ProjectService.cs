using System;
using System.Linq;
using System.Windows.Forms;
using pc07;
using pcToolsCore;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// This was copied from the CTL UI Project_Service class.  Constructors, usings, and "we" spelling changed, but otherwise not.
    /// </summary>
    internal class ProjectService : ComboboxHelper
    {
        private const string _designToolTipText = "Select the service whose design criteria will be used for this project";
        private const string _evaluationToolTipText = "Select the service whose criteria will be used for this evaluation";

        public ProjectService(ProjectValuesController controller, IEvaluationUI UI, BindingBase parent)
            : base(controller, UI.EvaluationMain.ServiceCombobox, controller.IsDesign?_designToolTipText: _evaluationToolTipText, parent)
        {
            // Services are listed by Name and keyed by UniqueID, so the selected value is a
            // service UID.
            LoadComboBox("Name", "UniqueID", controller.DataContext.DropLists.ServicesList());
        }

        protected override string StringValue
        {
            // Stores the service's unique ID. With no project it reads as empty and writes are
            // ignored.
            get { return this.controller.Project?.UID_ServiceCode ?? ""; }
            set
            {
                if(this.controller.Project != null)
                    this.controller.Project.UID_ServiceCode = value;
            }
        }

        //override
        protected override void OnEnableAndVisibleCheck()
        {
            //always call the base for this call first....
            base.OnEnableAndVisibleCheck();

            //do any special processing here
            bool enabled = controller.Project?.PreventChanges == false;
            // In design mode, the service is locked as soon as any design has a layer set, because
            // existing designs depend on that service.
            if (enabled && controller.IsDesign)
            {
                // if any designs, then not allowed to change, the design service has to match.
                foreach (IDesign design in controller.Project.Design.DesignsCollection)
                {
                    if (design.LayersetsCollection.Count() > 0)
                    {
                        enabled = false;
                        break;
                    }
                }
            }

            // This error text also appears when a design project is locked or missing, not only
            // when layer sets exist.
            if (!enabled && controller.IsDesign)
            {
                ErrorTextSet("You cannot change the service because design layer models already exist for the project");
            }
            else
            {
                ErrorTextSet("");
            }

            this.ctl.Enabled = enabled;

            
        }
    }
}
