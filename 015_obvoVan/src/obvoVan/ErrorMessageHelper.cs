/*
 * Wraps the form's errorMsg label so the controller can show any status message there and pass it
 * to ErrorTextSet only when it is flagged as an error.
 */
using SMS04AddIn.UI;
using obvoVan;
using System.Windows.Forms;
using pc07.UI.Common;
namespace obvoVan
{
    class ErrorMessageHelper : label<RelocatePCDataController,RelocatePCData>
    {
        internal ErrorMessageHelper(RelocatePCDataController controller, RelocatePCData form, BindingBase parent) : base(controller, form.errorMsg, "", "", false, parent) { }

        internal void UpdateErrorMessage(string message, bool isError)
        {
            ctl.Text = message;
            ctl.Visible = true;
            // A non-error message sends an empty string to ErrorTextSet, so plain information
            // never reaches it as error text.
            if (isError)
            {
                ErrorTextSet(message);
            }
            else
            {
                ErrorTextSet("");
            }
            ctl.Enabled = true;
        }
    }
}
