/*
 * Builds a small fixed-size dialog in code: a name box and a pavement use list filled from the
 * controller, pre-filled from an existing pattern when one is passed in. Pressing OK runs the
 * checks in cmdOK_Click. Only when they all pass does it fill DataContext and set DialogResult to
 * OK, which closes the modal dialog. Cancel carries its own DialogResult, so it closes without
 * touching DataContext, and callers should read DataContext only after ShowDialog returns OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using pcToolsCore;

namespace obvoVan.TrafficForms
{
    /// <summary>
    /// Asks for the name and pavement use of a new, renamed or copied traffic pattern. On OK,
    /// DataContext holds the name and the pavement use UID. A copy keeps the pavement use of the
    /// pattern it copies.
    /// </summary>
    public class Traffic_CreateOrModify : Form
    {
        public enum OperatingModes
        {
            CreateNewPattern,
            RenameExistingPattern,
            CopyExistingPattern
        }

        /// <summary>
        /// The values the dialog returns.
        /// </summary>
        public class PatternValues
        {
            public string trafficName = "";
            /// <summary>
            /// Holds the selected pavement use's UniqueID as text, or "" when nothing was selected,
            /// which can happen in copy mode.
            /// </summary>
            public string designType = "";
        }

        private readonly TrafficController _controller;
        private readonly OperatingModes _mode;
        internal readonly TextBox txtName = new TextBox { Dock = DockStyle.Fill, MaxLength = 255 };
        internal readonly ComboBox cboPavementUse = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList };
        /// <summary>
        /// Unlike cmdCancel, this button has no DialogResult, so a click (or Enter through
        /// AcceptButton) closes the form only when cmdOK_Click sets DialogResult after its checks
        /// pass.
        /// </summary>
        internal readonly Button cmdOK = new Button { Text = "OK", Dock = DockStyle.Right };
        internal readonly Button cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right };

        public PatternValues DataContext { get; } = new PatternValues();

        public Traffic_CreateOrModify(TrafficController controller, OperatingModes mode, ITrafficPattern pattern)
        {
            _controller = controller;
            _mode = mode;
            // Any mode other than create or rename gets the copy title.
            Text = mode == OperatingModes.CreateNewPattern ? "New Traffic Pattern" : mode == OperatingModes.RenameExistingPattern ? "Rename Traffic Pattern" : "Copy Traffic Pattern";
            ClientSize = new Size(420, 100);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;

            var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2 };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            table.Controls.AddRange(new Control[] { new Label { Text = "Pattern name", AutoSize = true, Anchor = AnchorStyles.Left }, txtName,
                new Label { Text = "Pavement use", AutoSize = true, Anchor = AnchorStyles.Left }, cboPavementUse });
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 28 };
            buttons.Controls.AddRange(new Control[] { cmdOK, cmdCancel });
            Controls.AddRange(new Control[] { table, buttons });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;

            cboPavementUse.DisplayMember = "Name";
            cboPavementUse.ValueMember = "UniqueID";
            // Because ValueMember is UniqueID, SelectedValue yields the pavement use UID, which is
            // what the next lines match against and what designType stores.
            cboPavementUse.DataSource = controller.PavementUses;
            if (pattern != null)
            {
                // A copy starts with the name that controller.CopyName derives from the original;
                // the other modes show the current name.
                txtName.Text = mode == OperatingModes.CopyExistingPattern ? controller.CopyName(pattern.PatternName) : pattern.PatternName;
                cboPavementUse.SelectedValue = pattern.UID_TPPavementUseCategory;
                // When a pattern is given, the pavement use can be changed only in rename mode;
                // with no pattern the list stays enabled.
                cboPavementUse.Enabled = mode == OperatingModes.RenameExistingPattern;
            }
            cmdOK.Click += cmdOK_Click;
        }

        /// <summary>
        /// A name must be given and not be in use: a renamed pattern may keep its own name, a new or
        /// copied one may not take the name of a project or standard pattern.
        /// </summary>
        private void cmdOK_Click(object sender, EventArgs e)
        {
            // The trimmed name is both checked and stored, so leading and trailing blanks never
            // reach DataContext.
            string name = txtName.Text.Trim();
            string message = null;
            // The checks run in order and only the first failure is shown. Copy mode skips the
            // pavement use check. Rename asks NotUniqueName; the other modes look up the
            // upper-cased name, so " heavy " is checked as "HEAVY".
            if (name == "")
                message = "Please enter a pattern name.";
            else if (cboPavementUse.SelectedValue == null && _mode != OperatingModes.CopyExistingPattern)
                message = "Please select a pavement use.";
            else if (_mode == OperatingModes.RenameExistingPattern ? _controller.NotUniqueName(name, true) : _controller.PatternNamesInUse.Contains(name.ToUpper()))
                message = "The name \"" + name + "\" is already in use.";
            if (message != null)
            {
                // Returning without setting DialogResult keeps the dialog open so the entry can be
                // corrected.
                MessageBox.Show(this, message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            DataContext.trafficName = name;
            // A null selection is stored as "" rather than null.
            DataContext.designType = cboPavementUse.SelectedValue?.ToString() ?? "";
            DialogResult = DialogResult.OK;
        }
    }
}
