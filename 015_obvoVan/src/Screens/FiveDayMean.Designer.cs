namespace peldeNia
{
    partial class FiveDayMean
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.flpDates = new System.Windows.Forms.FlowLayoutPanel();
            this.lblProjectDate = new System.Windows.Forms.Label();
            this.dtpProjectDate = new System.Windows.Forms.DateTimePicker();
            this.lblSelectDate = new System.Windows.Forms.Label();
            this.dtpTestDateSelector = new System.Windows.Forms.DateTimePicker();
            this.pnlTestDate = new System.Windows.Forms.Panel();
            this.lblTestDateLegend = new System.Windows.Forms.Label();
            this.cmdClose = new System.Windows.Forms.Button();
            this.dgvWeek1 = new System.Windows.Forms.DataGridView();
            this.dgvWeek1Label = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Sunday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Monday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Tuesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Wednesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Thursday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Friday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek1Saturday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2 = new System.Windows.Forms.DataGridView();
            this.dgvWeek2Label = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Sunday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Monday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Tuesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Wednesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Thursday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Friday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek2Saturday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3 = new System.Windows.Forms.DataGridView();
            this.dgvWeek3Label = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Sunday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Monday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Tuesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Wednesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Thursday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Friday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgvWeek3Saturday = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tlpMain.SuspendLayout();
            this.flpDates.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek3)).BeginInit();
            this.SuspendLayout();
            //
            // tlpMain
            //
            this.tlpMain.ColumnCount = 1;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.flpDates, 0, 0);
            this.tlpMain.Controls.Add(this.dgvWeek1, 0, 1);
            this.tlpMain.Controls.Add(this.dgvWeek2, 0, 2);
            this.tlpMain.Controls.Add(this.dgvWeek3, 0, 3);
            this.tlpMain.Controls.Add(this.cmdClose, 0, 4);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 5;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // flpDates
            //
            this.flpDates.AutoSize = true;
            this.flpDates.Controls.Add(this.lblProjectDate);
            this.flpDates.Controls.Add(this.dtpProjectDate);
            this.flpDates.Controls.Add(this.lblSelectDate);
            this.flpDates.Controls.Add(this.dtpTestDateSelector);
            this.flpDates.Controls.Add(this.pnlTestDate);
            this.flpDates.Controls.Add(this.lblTestDateLegend);
            this.flpDates.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpDates.Name = "flpDates";
            //
            // lblProjectDate
            //
            this.lblProjectDate.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblProjectDate.AutoSize = true;
            this.lblProjectDate.BackColor = System.Drawing.Color.LightCyan;
            this.lblProjectDate.Name = "lblProjectDate";
            this.lblProjectDate.Text = "Evaluation date:";
            //
            // dtpProjectDate
            //
            this.dtpProjectDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpProjectDate.Name = "dtpProjectDate";
            this.dtpProjectDate.Width = 110;
            //
            // lblSelectDate
            //
            this.lblSelectDate.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblSelectDate.AutoSize = true;
            this.lblSelectDate.Name = "lblSelectDate";
            this.lblSelectDate.Text = "Test date:";
            //
            // dtpTestDateSelector
            //
            this.dtpTestDateSelector.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpTestDateSelector.Name = "dtpTestDateSelector";
            this.dtpTestDateSelector.Width = 110;
            //
            // pnlTestDate
            //
            this.pnlTestDate.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.pnlTestDate.BackColor = System.Drawing.Color.LightGreen;
            this.pnlTestDate.Name = "pnlTestDate";
            this.pnlTestDate.Size = new System.Drawing.Size(16, 16);
            //
            // lblTestDateLegend
            //
            this.lblTestDateLegend.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblTestDateLegend.AutoSize = true;
            this.lblTestDateLegend.Name = "lblTestDateLegend";
            this.lblTestDateLegend.Text = "The test date and the temperatures of its five day mean";
            //
            // dgvWeek1
            //
            this.dgvWeek1.AllowUserToAddRows = false;
            this.dgvWeek1.AllowUserToDeleteRows = false;
            this.dgvWeek1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvWeek1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvWeek1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvWeek1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.dgvWeek1Label, this.dgvWeek1Sunday, this.dgvWeek1Monday, this.dgvWeek1Tuesday, this.dgvWeek1Wednesday, this.dgvWeek1Thursday, this.dgvWeek1Friday, this.dgvWeek1Saturday });
            this.dgvWeek1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvWeek1.Name = "dgvWeek1";
            this.dgvWeek1Label.DataPropertyName = "Label";
            this.dgvWeek1Label.HeaderText = "";
            this.dgvWeek1Label.Name = "dgvWeek1Label";
            this.dgvWeek1Sunday.DataPropertyName = "Sunday";
            this.dgvWeek1Sunday.Name = "dgvWeek1Sunday";
            this.dgvWeek1Monday.DataPropertyName = "Monday";
            this.dgvWeek1Monday.Name = "dgvWeek1Monday";
            this.dgvWeek1Tuesday.DataPropertyName = "Tuesday";
            this.dgvWeek1Tuesday.Name = "dgvWeek1Tuesday";
            this.dgvWeek1Wednesday.DataPropertyName = "Wednesday";
            this.dgvWeek1Wednesday.Name = "dgvWeek1Wednesday";
            this.dgvWeek1Thursday.DataPropertyName = "Thursday";
            this.dgvWeek1Thursday.Name = "dgvWeek1Thursday";
            this.dgvWeek1Friday.DataPropertyName = "Friday";
            this.dgvWeek1Friday.Name = "dgvWeek1Friday";
            this.dgvWeek1Saturday.DataPropertyName = "Saturday";
            this.dgvWeek1Saturday.Name = "dgvWeek1Saturday";
            //
            // dgvWeek2
            //
            this.dgvWeek2.AllowUserToAddRows = false;
            this.dgvWeek2.AllowUserToDeleteRows = false;
            this.dgvWeek2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvWeek2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvWeek2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvWeek2.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.dgvWeek2Label, this.dgvWeek2Sunday, this.dgvWeek2Monday, this.dgvWeek2Tuesday, this.dgvWeek2Wednesday, this.dgvWeek2Thursday, this.dgvWeek2Friday, this.dgvWeek2Saturday });
            this.dgvWeek2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvWeek2.Name = "dgvWeek2";
            this.dgvWeek2Label.DataPropertyName = "Label";
            this.dgvWeek2Label.HeaderText = "";
            this.dgvWeek2Label.Name = "dgvWeek2Label";
            this.dgvWeek2Sunday.DataPropertyName = "Sunday";
            this.dgvWeek2Sunday.Name = "dgvWeek2Sunday";
            this.dgvWeek2Monday.DataPropertyName = "Monday";
            this.dgvWeek2Monday.Name = "dgvWeek2Monday";
            this.dgvWeek2Tuesday.DataPropertyName = "Tuesday";
            this.dgvWeek2Tuesday.Name = "dgvWeek2Tuesday";
            this.dgvWeek2Wednesday.DataPropertyName = "Wednesday";
            this.dgvWeek2Wednesday.Name = "dgvWeek2Wednesday";
            this.dgvWeek2Thursday.DataPropertyName = "Thursday";
            this.dgvWeek2Thursday.Name = "dgvWeek2Thursday";
            this.dgvWeek2Friday.DataPropertyName = "Friday";
            this.dgvWeek2Friday.Name = "dgvWeek2Friday";
            this.dgvWeek2Saturday.DataPropertyName = "Saturday";
            this.dgvWeek2Saturday.Name = "dgvWeek2Saturday";
            //
            // dgvWeek3
            //
            this.dgvWeek3.AllowUserToAddRows = false;
            this.dgvWeek3.AllowUserToDeleteRows = false;
            this.dgvWeek3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvWeek3.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvWeek3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvWeek3.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.dgvWeek3Label, this.dgvWeek3Sunday, this.dgvWeek3Monday, this.dgvWeek3Tuesday, this.dgvWeek3Wednesday, this.dgvWeek3Thursday, this.dgvWeek3Friday, this.dgvWeek3Saturday });
            this.dgvWeek3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvWeek3.Name = "dgvWeek3";
            this.dgvWeek3Label.DataPropertyName = "Label";
            this.dgvWeek3Label.HeaderText = "";
            this.dgvWeek3Label.Name = "dgvWeek3Label";
            this.dgvWeek3Sunday.DataPropertyName = "Sunday";
            this.dgvWeek3Sunday.Name = "dgvWeek3Sunday";
            this.dgvWeek3Monday.DataPropertyName = "Monday";
            this.dgvWeek3Monday.Name = "dgvWeek3Monday";
            this.dgvWeek3Tuesday.DataPropertyName = "Tuesday";
            this.dgvWeek3Tuesday.Name = "dgvWeek3Tuesday";
            this.dgvWeek3Wednesday.DataPropertyName = "Wednesday";
            this.dgvWeek3Wednesday.Name = "dgvWeek3Wednesday";
            this.dgvWeek3Thursday.DataPropertyName = "Thursday";
            this.dgvWeek3Thursday.Name = "dgvWeek3Thursday";
            this.dgvWeek3Friday.DataPropertyName = "Friday";
            this.dgvWeek3Friday.Name = "dgvWeek3Friday";
            this.dgvWeek3Saturday.DataPropertyName = "Saturday";
            this.dgvWeek3Saturday.Name = "dgvWeek3Saturday";
            //
            // cmdClose
            //
            this.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdClose.AutoSize = true;
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            //
            // FiveDayMean
            //
            this.ClientSize = new System.Drawing.Size(900, 560);
            this.Controls.Add(this.tlpMain);
            this.Name = "FiveDayMean";
            this.Text = "Daily High and Low Temperatures";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpDates.ResumeLayout(false);
            this.flpDates.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWeek3)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.FlowLayoutPanel flpDates;
        private System.Windows.Forms.Label lblProjectDate;
        internal System.Windows.Forms.DateTimePicker dtpProjectDate;
        internal System.Windows.Forms.Label lblSelectDate;
        internal System.Windows.Forms.DateTimePicker dtpTestDateSelector;
        internal System.Windows.Forms.Panel pnlTestDate;
        internal System.Windows.Forms.Label lblTestDateLegend;
        private System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.DataGridView dgvWeek1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Label;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Sunday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Monday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Tuesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Wednesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Thursday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Friday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek1Saturday;
        internal System.Windows.Forms.DataGridView dgvWeek2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Label;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Sunday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Monday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Tuesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Wednesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Thursday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Friday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek2Saturday;
        internal System.Windows.Forms.DataGridView dgvWeek3;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Label;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Sunday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Monday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Tuesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Wednesday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Thursday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Friday;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgvWeek3Saturday;
    }
}
