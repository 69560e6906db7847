/*
 * Site filter combo box listing the controller's sites for evaluation projects. It and its label
 * are shown only when asset tags are enabled; it reports an empty string value and does nothing on
 * selection change.
 */
using obvoVan;

using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;

using System.Windows.Forms;

using SMS04.DW.User;
using pc07.UI.Common;
using pc07;

namespace obvoVan {
  internal class Sites : ComboboxHelper {
    internal Sites(ProjectValuesController controller, ComboBox ctl, Control Label)
      : base(controller, ctl, "Subset the Evaluation list by location", null, null, null, null, null, null, null) {
      ctl.Visible = controller.DataContext.SMS.ShowAssetTags;
      Label.Visible = controller.DataContext.SMS.ShowAssetTags;
    }

    protected override void LoadStaticMembers() {
      LoadComboBox("Name", "UniqueID", controller.SitesForEvaluationProjects);
    }

    protected override string StringValue {
      get { return ""; }
      set { }
    }

    protected override void OnSelectedIndexChanged() {
    }
  }
}
