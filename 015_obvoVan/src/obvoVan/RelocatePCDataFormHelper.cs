/*
 * Wires the main relocation form by registering the message label, then the combo box, which adds
 * both trees, and then running a first selection check.
 */
using pc07.UI.Common;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System.Windows.Forms;

namespace obvoVan
{
    internal class RelocatePCDataFormHelper : BindingHelperForm<RelocatePCDataController, RelocatePCData>
    {
        internal RelocatePCDataFormHelper(RelocatePCData form, RelocatePCDataController controller)
            : base(controller, form, "", "Relocate PCASE Data", form.cmdClose)
        {
            // ErrorMsg must be registered before OnNodeSelected calls UpdateErrorMessage.
            controller.AddBinding(new ErrorMessageHelper(controller, form, this));
            controller.AddBinding(new EvaluationComboBoxHelper(controller, form, this));
            controller.OnNodeSelected();

        }
    }
}
