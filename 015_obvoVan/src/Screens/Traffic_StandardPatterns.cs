/*
 * Builds a dialog that lists the controller's standard traffic patterns in a checked list, with
 * radio buttons to choose read-only or editable copies. Its controls are internal so the caller
 * can read the ticked items and the chosen option after the dialog closes.
 */
using System.Drawing;
using System.Windows.Forms;

namespace obvoVan.TrafficForms
{
    /// <summary>
    /// Picks standard traffic patterns to add to the project, as read-only or editable copies.
    /// TrafficFormHelper adds the ticked patterns on OK.
    /// </summary>
    public class Traffic_StandardPatterns : Form
    {
        internal readonly CheckedListBox chkStandardPatterns = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        /// <summary>
        /// Both radio buttons sit in one panel, so they act as one group, and read-only is the
        /// default.
        /// </summary>
        internal readonly RadioButton optReadOnly = new RadioButton { Text = "Read-only copies", AutoSize = true, Checked = true };
        internal readonly RadioButton optEditable = new RadioButton { Text = "Editable copies", AutoSize = true };
        internal readonly Button cmdOK = new Button { Text = "Add", DialogResult = DialogResult.OK, Dock = DockStyle.Right };
        internal readonly Button cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right };

        public Traffic_StandardPatterns(TrafficController controller)
        {
            Text = "Standard Traffic Patterns";
            ClientSize = new Size(420, 420);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;

            var options = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            options.Controls.AddRange(new Control[] { optReadOnly, optEditable });
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 28 };
            buttons.Controls.AddRange(new Control[] { cmdOK, cmdCancel });
            // WinForms docks the last-added control first, so the bottom buttons and the top
            // options take their space before the list fills what is left.
            Controls.AddRange(new Control[] { chkStandardPatterns, options, buttons });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;

            chkStandardPatterns.Items.AddRange(controller.StandardTrafficPatterns().ToArray());
        }
    }
}
