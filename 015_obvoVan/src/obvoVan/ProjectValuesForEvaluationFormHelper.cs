/*
 * Form-level bindings that build each screen variant. Each one creates a Sites binding on the main
 * site combo box, which also serves as its label, and passes it as the parent of a project list
 * binding. That binding is then started on the given project UID. One helper builds the evaluation
 * list and the other builds the design list.
 */
using obvoVan;

using pcToolsCore;

using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

using System.Windows.Forms;

namespace obvoVan {
  internal class ProjectValuesForEvaluationFormHelper : BindingHelperForm<ProjectValuesController, Form> {
    internal ProjectValuesForEvaluationFormHelper(
      ProjectValuesController Controller, Form Form, IEvaluationUI UI, string initialProjectUID)
      : base(Controller, Form, string.Empty, string.Empty, null) {
      BindingBase parentSites = controller.AddBinding(new Sites(controller, UI.EvaluationMain.SiteCombobox, UI.EvaluationMain.SiteCombobox));
      controller.AddBinding(new EvaluationProjects(controller, UI, parentSites)).start(initialProjectUID);
    }
  }
  internal class ProjectValuesForDesignFormHelper : BindingHelperForm<ProjectValuesController, Form> {
    internal ProjectValuesForDesignFormHelper(
      ProjectValuesController Controller
      , Form Form
      , IEvaluationUI UI
      , string ProjectUID)
      : base(Controller, Form, string.Empty, string.Empty, null) {
      var parentSites = controller.AddBinding(new Sites(controller, UI.EvaluationMain.SiteCombobox, UI.EvaluationMain.SiteCombobox));

      controller.AddBinding(new DesignProjects(controller, UI, parentSites)).start(ProjectUID);
    }
  }
}
