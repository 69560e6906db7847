/*
 * Base combo binding for controllers that work with layersets, with constructors for no command
 * buttons, an edit button only, or a full create, edit, copy, delete and rename set. When there
 * are no CRUD commands, the combo is enabled only while controller.AllowProjectChanges is true.
 * The delete helpers remove the item, select the first remaining item or clear and notify, then
 * revalidate the controller.
 */
using pc07.UI.Common;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Windows.Forms;

namespace peldeNia {
    public abstract class ComboBoxProject<ControllerType,Formtype> : ComboBox<ControllerType, Formtype>
        where ControllerType : EvaluationWithLayerset_ControllerBase
        where Formtype : Form
        {

		public ComboBoxProject(ControllerType controller, ComboBox ctl, string toolTipText, string errorString, BindingBase parent)
			: base(controller, ctl, toolTipText, errorString, parent, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null )
		{
		}

		public ComboBoxProject(ControllerType controller, ComboBox ctl, string toolTipText, string errorString, BindingBase parent, Button edit)
			: base(controller, ctl, toolTipText, errorString, parent, (Button)null, edit, (Button)null, (Button)null, (Button)null, (Button)null, (Button)null)
		{
		}

		public ComboBoxProject( ControllerType controller, ComboBox ctl, string toolTipText, string errorString, BindingBase parent, Button create, Button edit, Button copy, Button delete, Button rename)
			: base(controller, ctl, toolTipText, errorString, parent, create, edit, copy, delete, rename, (Button)null, (Button)null)
		{
		}

		public override object ObjectBeingBound {
			get { return controller.Project; }
		}


		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			// Only applies when there are no CRUD commands; otherwise the base check decides the
			// enabled state.
			if (!HasCrudCommands)
				ctl.Enabled = controller.AllowProjectChanges;
		}

		/// <summary>
		/// Removes the item from the combo so it is no longer offered once it is deleted.
		/// </summary>
		protected void BeforeDelete(object Item)
		{
			ctl.Items.Remove(Item);
		}

		protected void AfterDelete(object Item)
		{
			// After a delete the first remaining item becomes selected; an empty list gets -1.
			if (ctl.Items.Count > 0)
				ctl.SelectedIndex = 0;
			else{
				ctl.SelectedIndex = -1;
				// Need this, since it doesn't happen if there is no selection.
				NotifyInterestedParties();
			}
			// Revalidates only after the selection has settled, so validation sees the new
			// selection.
			controller.ValidateAll();
		}

		protected void AfterCreate()
		{
			controller.ValidateAll();
		}

		/// <summary>
		/// True only when the controller allows project changes and something is selected.
		/// </summary>
		protected bool AllowCopyOrDelete{
			get { return controller.AllowProjectChanges && ctl.SelectedItem != null; }
		}
	}


}
