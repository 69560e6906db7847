/*
 * Picks the source in cascading steps. Choosing a database reloads its projects and clears the
 * patterns; choosing a project reloads that project's patterns. Both lookups go through the
 * controller, keyed by the selected database UID. The dialog only collects the choices; Import
 * closes it with OK and the caller reads the ticked items.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SMS04.ApplicationAddIns;

namespace obvoVan.TrafficForms
{
    /// <summary>
    /// Picks traffic patterns to import: a database (this one or another available one), one of its
    /// projects, and the patterns of that project to tick. TrafficFormHelper imports the ticked
    /// patterns from the selected database on OK.
    /// </summary>
    public class Traffic_ImportPatterns : Form
    {
        private readonly TrafficController _controller;
        internal readonly ComboBox cboDatabasesAvailable = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList };
        internal readonly ComboBox cboProjects = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList };
        internal readonly CheckedListBox chkImportPatterns = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        /// <summary>
        /// DialogResult is set on the button itself, so Import closes the dialog with no check,
        /// even when no pattern is ticked.
        /// </summary>
        internal readonly Button cmdOK = new Button { Text = "Import", DialogResult = DialogResult.OK, Dock = DockStyle.Right };
        internal readonly Button cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right };

        public Traffic_ImportPatterns(TrafficController controller)
        {
            _controller = controller;
            Text = "Import Traffic Patterns";
            ClientSize = new Size(460, 380);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;

            var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2 };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            table.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            table.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            table.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            table.Controls.AddRange(new Control[] { new Label { Text = "Database", AutoSize = true, Anchor = AnchorStyles.Left }, cboDatabasesAvailable,
                new Label { Text = "Project", AutoSize = true, Anchor = AnchorStyles.Left }, cboProjects,
                new Label { Text = "Patterns", AutoSize = true, Anchor = AnchorStyles.Top | AnchorStyles.Left }, chkImportPatterns });
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 28 };
            buttons.Controls.AddRange(new Control[] { cmdOK, cmdCancel });
            Controls.AddRange(new Control[] { table, buttons });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;

            // The handlers are attached before the list is filled. Adding items selects none, so
            // projects load only once a database is picked.
            cboDatabasesAvailable.SelectedIndexChanged += cboDatabasesAvailable_SelectedIndexChanged;
            cboProjects.SelectedIndexChanged += cboProjects_SelectedIndexChanged;
            cboDatabasesAvailable.Items.AddRange(controller.DatabasesAvailable.ToArray());
        }

        /// <summary>
        /// Gives "" when nothing is selected or the item is not a ListItem.
        /// </summary>
        private string DatabaseUID => (cboDatabasesAvailable.SelectedItem as ListItem)?.UniqueID ?? "";

        private void cboDatabasesAvailable_SelectedIndexChanged(object sender, EventArgs e)
        {
            cboProjects.Items.Clear();
            // The ticked patterns belong to the previous database, so they are dropped too.
            chkImportPatterns.Items.Clear();
            // A null result leaves the project list empty.
            var projects = _controller.GetProjectsForTrafficPatternImport(DatabaseUID);
            if (projects != null)
                cboProjects.Items.AddRange(projects.ToArray());
        }

        private void cboProjects_SelectedIndexChanged(object sender, EventArgs e)
        {
            chkImportPatterns.Items.Clear();
            // With no project selected, a null project UID is passed on to the controller.
            var patterns = _controller.GetImportTrafficPatterns(DatabaseUID, (cboProjects.SelectedItem as ListItem)?.UniqueID);
            if (patterns != null)
                chkImportPatterns.Items.AddRange(patterns.ToArray());
        }
    }
}
