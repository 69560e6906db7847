using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using obvoVan;

namespace peldeNia
{
    /// <summary>
    /// The monthly climate data of an evaluation project (mean daily maximum, mean and mean daily
    /// minimum temperature of each month) with the design air and pavement temperatures that the
    /// project derives from them. Edits are saved to the project when the form closes; a value
    /// that differs from the weather station's is marked.
    /// </summary>
    public partial class ClimateDataSummary : Form
    {
        private readonly ClimateDataController _controller;
        private readonly DataTable _readings;

        public ClimateDataSummary(ClimateDataController controller)
        {
            InitializeComponent();
            _controller = controller;
            _readings = controller.Project.MonthReadingsPIVOTED;
            dgvMonthlyTemperatures.DataSource = _readings;
            dgvMonthlyTemperatures.ReadOnly = controller.ClimateDataReadOnly;
            ShowDesignTemperatures();
        }

        /// <summary>
        /// Only the row names and the twelve months are shown; the columns are made again
        /// whenever the grid binds.
        /// </summary>
        private void dgvMonthlyTemperatures_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            foreach (DataGridViewColumn column in dgvMonthlyTemperatures.Columns)
                column.Visible = column.Name != "RowType" && !column.Name.EndsWith("Diff");
            dgvMonthlyTemperatures.Columns["RowHeader"].HeaderText = _controller.DataContext.UnitsText.Temperature;
            dgvMonthlyTemperatures.Columns["RowHeader"].ReadOnly = true;
        }

        private void ShowDesignTemperatures()
        {
            string unit = _controller.DataContext.UnitsText.Temperature;
            lblDesignAirTemperatureValue.Text = Math.Round(_controller.Project.uDesignAirTemp, 1) + " " + unit;
            lblDesignPavementTemperatureValue.Text = Math.Round(_controller.Project.uDesignPavTemp, 1) + " " + unit;
        }

        /// <summary>
        /// A month's value that differs from the weather station's (its "Diff" column) is shown
        /// on a coloured background, with the station's value as its tooltip.
        /// </summary>
        private void dgvMonthlyTemperatures_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || !(dgvMonthlyTemperatures.Rows[e.RowIndex].DataBoundItem is DataRowView row))
                return;
            string month = dgvMonthlyTemperatures.Columns[e.ColumnIndex].DataPropertyName;
            string diffColumn = month + "Diff";
            if (!_readings.Columns.Contains(diffColumn) || row[diffColumn] == DBNull.Value || row[month] == DBNull.Value)
                return;
            var cell = dgvMonthlyTemperatures[e.ColumnIndex, e.RowIndex];
            if (Math.Round(Convert.ToDouble(row[diffColumn]), 1) != Math.Round(Convert.ToDouble(row[month]), 1))
            {
                e.CellStyle.BackColor = Color.LightYellow;
                cell.ToolTipText = "Weather station: " + Math.Round(Convert.ToDouble(row[diffColumn]), 1);
            }
            else
                cell.ToolTipText = "";
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            if (_controller.ClimateDataReadOnly)
                return;
            dgvMonthlyTemperatures.EndEdit();
            BindingContext[_readings].EndCurrentEdit();
            _controller.Project.SetMonthReadingsPIVOTED(_readings, _controller.ErrorLoggingKey);
        }
    }
}
