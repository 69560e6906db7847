/*
 * Binds the given DataTable to a read-only grid whose columns size to their cells, with a single
 * Close button that also answers Escape.
 */
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace obvoVan.TrafficForms
{
    /// <summary>
    /// Shows a table of reference values (traffic areas, subgrade categories) read-only, titled with
    /// the table's name.
    /// </summary>
    public class Traffic_PopUpForm : Form
    {
        internal readonly DataGridView grdValues = new DataGridView
        {
            Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        };
        internal readonly Button cmdClose = new Button { Text = "Close", DialogResult = DialogResult.Cancel, Dock = DockStyle.Bottom };

        public Traffic_PopUpForm(DataTable table)
        {
            // The table must not be null; its TableName becomes the window title.
            Text = table.TableName;
            ClientSize = new Size(560, 200);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            Controls.AddRange(new Control[] { grdValues, cmdClose });
            CancelButton = cmdClose;
            // Binding the table directly means the grid shows its columns and rows as they are;
            // the grid does not allow adding or deleting rows.
            grdValues.DataSource = table;
        }
    }
}
