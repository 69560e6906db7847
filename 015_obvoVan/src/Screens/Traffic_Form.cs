/*
 * Lays out the whole traffic screen in code as one single-column table of seven rows: the pattern
 * toolbar, the message box, the header fields, the vehicle grid, the vehicle buttons, the
 * controlling vehicle selector and the controlling vehicle grid. The controls are internal
 * readonly fields so other code in the assembly can bind and handle them. The form itself wires
 * only the Curves button. NewLabel, NewCombo and NewButton give the controls a shared look.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using obvoVan;

namespace pc07.UI.Common.Forms
{
    /// <summary>
    /// The traffic patterns screen that TrafficController.ShowTrafficDialog opens: the project's
    /// patterns with their header values, the vehicles of the selected pattern and, for a mixed
    /// pattern, its controlling vehicle. TrafficFormHelper binds the controls; Curves opens the
    /// traffic plots of the selected pattern.
    /// </summary>
    public class Traffic_Form : Form
    {
        /// <summary>
        /// Kept only so it can be passed to the plots dialog that Curves opens.
        /// </summary>
        private readonly TrafficController _controller;

        internal readonly Label lblPatternsInProject = NewLabel("Patterns in project");
        internal readonly ComboBox cboPattern = NewCombo();
        internal readonly Button cmdCreatePattern = NewButton("New...");
        internal readonly Button cmdModifyPattern = NewButton("Rename...");
        internal readonly Button cmdCopyPattern = NewButton("Copy...");
        internal readonly Button cmdDeletePattern = NewButton("Delete");
        internal readonly Button cmdImportPattern = NewButton("Import...");
        internal readonly Button cmdChooseStandardPatterns = NewButton("Standard...");
        internal readonly CheckBox chkPreventChanges = new CheckBox { Text = "Prevent database changes", AutoSize = true };
        /// <summary>
        /// Read-only here; its text is set from outside the form.
        /// </summary>
        internal readonly TextBox txtMessage = new TextBox { ReadOnly = true, Dock = DockStyle.Fill };

        internal readonly Label PavementUseLabel = NewLabel("Pavement use");
        internal readonly TextBox txtPavementUse = new TextBox { ReadOnly = true, Dock = DockStyle.Fill };
        internal readonly Label patternTypeLabel = NewLabel("Pattern type");
        internal readonly ComboBox cboPatternType = NewCombo();
        internal readonly Label PavementTypeLabel = NewLabel("Pavement type");
        internal readonly ComboBox cboPavementType = NewCombo();
        internal readonly Label lblTrafficArea = NewLabel("Traffic area");
        internal readonly ComboBox cboTrafficArea = NewCombo();
        /// <summary>
        /// This button and subgCategoryButton sit in the header's third, auto-sized column, beside
        /// their combo boxes.
        /// </summary>
        internal readonly Button trafficAreaButton = NewButton("?");
        internal readonly Label subcategoryLabel = NewLabel("Subgrade category");
        internal readonly ComboBox cboSubgradeCategory = NewCombo();
        internal readonly Button subgCategoryButton = NewButton("?");
        internal readonly Button cmdCurves = NewButton("Curves...");

        internal readonly C1FlexGrid C1grdVehicles = new C1FlexGrid { Dock = DockStyle.Fill };
        internal readonly Button cmdAddVehicle = NewButton("Add vehicles...");
        internal readonly Button cmdDeleteVehicle = NewButton("Delete vehicle");
        /// <summary>
        /// The warning icon and the error label start hidden; nothing in this form shows them.
        /// </summary>
        internal readonly PictureBox pbTrafficWarning = new PictureBox { Image = SystemIcons.Warning.ToBitmap(), SizeMode = PictureBoxSizeMode.Zoom, Size = new Size(20, 20), Visible = false };
        internal readonly Label lblVehicleError = new Label { AutoSize = true, ForeColor = Color.DarkRed, Anchor = AnchorStyles.Left, Visible = false };

        internal readonly GroupBox controllingGroupBox = new GroupBox { Text = "Controlling vehicle", Dock = DockStyle.Fill };
        internal readonly CheckBox chkAutoDetectControlling = new CheckBox { Text = "Detect the controlling vehicle", AutoSize = true };
        internal readonly Label lblControllingSelector = NewLabel("Controlling vehicle");
        /// <summary>
        /// Built directly instead of through NewCombo, so it gets a fixed width rather than Dock
        /// Fill inside its flow panel.
        /// </summary>
        internal readonly ComboBox cboControllingSelector = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 300 };
        internal readonly C1FlexGrid C1grdControllingVehicle = new C1FlexGrid { Dock = DockStyle.Fill };

        public Traffic_Form(TrafficController controller)
        {
            _controller = controller;
            Text = "Traffic Patterns";
            ClientSize = new Size(820, 640);
            StartPosition = FormStartPosition.CenterParent;

            var patterns = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true };
            // NewCombo docks Fill; that is undone here and a width is given, so the combo sits
            // inline among the pattern buttons.
            cboPattern.Width = 260;
            cboPattern.Dock = DockStyle.None;
            patterns.Controls.AddRange(new Control[] { lblPatternsInProject, cboPattern, cmdCreatePattern, cmdModifyPattern, cmdCopyPattern,
                cmdDeletePattern, cmdImportPattern, cmdChooseStandardPatterns, chkPreventChanges });

            var header = new TableLayoutPanel { Dock = DockStyle.Fill, AutoSize = true, ColumnCount = 3 };
            header.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            header.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            header.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            // The header's three columns fill left to right, giving five rows of label, field and
            // extra control. The blank Labels hold the third cell in rows without a button, so
            // each later row stays aligned.
            header.Controls.AddRange(new Control[] { PavementUseLabel, txtPavementUse, cmdCurves, patternTypeLabel, cboPatternType, new Label(),
                PavementTypeLabel, cboPavementType, new Label(), lblTrafficArea, cboTrafficArea, trafficAreaButton,
                subcategoryLabel, cboSubgradeCategory, subgCategoryButton });

            var vehicleButtons = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true };
            vehicleButtons.Controls.AddRange(new Control[] { cmdAddVehicle, cmdDeleteVehicle, pbTrafficWarning, lblVehicleError });

            // The choice of the controlling vehicle stays outside the group box, which is hidden while the pattern has none.
            var selector = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true };
            selector.Controls.AddRange(new Control[] { chkAutoDetectControlling, lblControllingSelector, cboControllingSelector });
            controllingGroupBox.Controls.Add(C1grdControllingVehicle);

            var all = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 1 };
            // A zero stands for an auto-sized row. Each other value is a percentage of the height
            // left over, so the vehicle grid gets 65 and the controlling group 35.
            foreach (var height in new float[] { 0, 0, 0, 65, 0, 0, 35 })
                all.RowStyles.Add(height == 0 ? new RowStyle(SizeType.AutoSize) : new RowStyle(SizeType.Percent, height));
            // In a one-column table each control takes the next row, so this order must match the
            // seven row styles above.
            all.Controls.AddRange(new Control[] { patterns, txtMessage, header, C1grdVehicles, vehicleButtons, selector, controllingGroupBox });
            Controls.Add(all);

            cmdCurves.Click += cmdCurves_Click;
        }

        private void cmdCurves_Click(object sender, EventArgs e)
        {
            // The plots dialog shares the same controller and is disposed once it closes.
            using (var plots = new obvoVan.TrafficForms.Traffic_Plots(_controller))
            {
                plots.ShowDialog(this);
            }
        }

        /// <summary>
        /// Anchored left so the label stays at the left of its table cell.
        /// </summary>
        private static Label NewLabel(string text)
        {
            return new Label { Text = text, AutoSize = true, Anchor = AnchorStyles.Left };
        }

        private static ComboBox NewCombo()
        {
            return new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Fill };
        }

        private static Button NewButton(string text)
        {
            return new Button { Text = text, AutoSize = true };
        }
    }
}
