namespace peldeNia
{
    partial class ClimateDataSummary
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
            this.dgvMonthlyTemperatures = new System.Windows.Forms.DataGridView();
            this.lblDesignAirTemperature = new System.Windows.Forms.Label();
            this.lblDesignAirTemperatureValue = new System.Windows.Forms.Label();
            this.lblDesignPavementTemperature = new System.Windows.Forms.Label();
            this.lblDesignPavementTemperatureValue = new System.Windows.Forms.Label();
            this.cmdClose = new System.Windows.Forms.Button();
            this.tlpMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvMonthlyTemperatures)).BeginInit();
            this.SuspendLayout();
            //
            // tlpMain
            //
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.dgvMonthlyTemperatures, 0, 0);
            this.tlpMain.SetColumnSpan(this.dgvMonthlyTemperatures, 2);
            this.tlpMain.Controls.Add(this.lblDesignAirTemperature, 0, 1);
            this.tlpMain.Controls.Add(this.lblDesignAirTemperatureValue, 1, 1);
            this.tlpMain.Controls.Add(this.lblDesignPavementTemperature, 0, 2);
            this.tlpMain.Controls.Add(this.lblDesignPavementTemperatureValue, 1, 2);
            this.tlpMain.Controls.Add(this.cmdClose, 1, 3);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 4;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // dgvMonthlyTemperatures
            //
            this.dgvMonthlyTemperatures.AllowUserToAddRows = false;
            this.dgvMonthlyTemperatures.AllowUserToDeleteRows = false;
            this.dgvMonthlyTemperatures.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvMonthlyTemperatures.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvMonthlyTemperatures.Name = "dgvMonthlyTemperatures";
            this.dgvMonthlyTemperatures.RowHeadersVisible = false;
            this.dgvMonthlyTemperatures.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvMonthlyTemperatures_CellFormatting);
            this.dgvMonthlyTemperatures.DataBindingComplete += new System.Windows.Forms.DataGridViewBindingCompleteEventHandler(this.dgvMonthlyTemperatures_DataBindingComplete);
            //
            // lblDesignAirTemperature
            //
            this.lblDesignAirTemperature.AutoSize = true;
            this.lblDesignAirTemperature.Name = "lblDesignAirTemperature";
            this.lblDesignAirTemperature.Text = "Design air temperature:";
            //
            // lblDesignAirTemperatureValue
            //
            this.lblDesignAirTemperatureValue.AutoSize = true;
            this.lblDesignAirTemperatureValue.Name = "lblDesignAirTemperatureValue";
            //
            // lblDesignPavementTemperature
            //
            this.lblDesignPavementTemperature.AutoSize = true;
            this.lblDesignPavementTemperature.Name = "lblDesignPavementTemperature";
            this.lblDesignPavementTemperature.Text = "Pavement design temperature:";
            //
            // lblDesignPavementTemperatureValue
            //
            this.lblDesignPavementTemperatureValue.AutoSize = true;
            this.lblDesignPavementTemperatureValue.Name = "lblDesignPavementTemperatureValue";
            //
            // cmdClose
            //
            this.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdClose.AutoSize = true;
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            //
            // ClimateDataSummary
            //
            this.ClientSize = new System.Drawing.Size(900, 260);
            this.Controls.Add(this.tlpMain);
            this.Name = "ClimateDataSummary";
            this.Text = "Climate Data";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvMonthlyTemperatures)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        internal System.Windows.Forms.DataGridView dgvMonthlyTemperatures;
        private System.Windows.Forms.Label lblDesignAirTemperature;
        private System.Windows.Forms.Label lblDesignAirTemperatureValue;
        private System.Windows.Forms.Label lblDesignPavementTemperature;
        private System.Windows.Forms.Label lblDesignPavementTemperatureValue;
        private System.Windows.Forms.Button cmdClose;
    }
}
