namespace obvoVan
{
    partial class Reports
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
            this.lblEvaluation = new System.Windows.Forms.Label();
            this.cboEvaluations = new System.Windows.Forms.ComboBox();
            this.lblReports = new System.Windows.Forms.Label();
            this.lblLayersets = new System.Windows.Forms.Label();
            this.listReports = new System.Windows.Forms.ListBox();
            this.grdLayersets = new SMS04AddIn.UI.C1FlexGridExtended();
            this.flpCommands = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdRunReport = new System.Windows.Forms.Button();
            this.cmdSelectNone = new System.Windows.Forms.Button();
            this.cmdSelectAll = new System.Windows.Forms.Button();
            this.tlpMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdLayersets)).BeginInit();
            this.flpCommands.SuspendLayout();
            this.SuspendLayout();
            //
            // tlpMain
            //
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65F));
            this.tlpMain.Controls.Add(this.lblEvaluation, 0, 0);
            this.tlpMain.Controls.Add(this.cboEvaluations, 1, 0);
            this.tlpMain.Controls.Add(this.lblReports, 0, 1);
            this.tlpMain.Controls.Add(this.lblLayersets, 1, 1);
            this.tlpMain.Controls.Add(this.listReports, 0, 2);
            this.tlpMain.Controls.Add(this.grdLayersets, 1, 2);
            this.tlpMain.Controls.Add(this.flpCommands, 0, 3);
            this.tlpMain.SetColumnSpan(this.flpCommands, 2);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 4;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // lblEvaluation
            //
            this.lblEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblEvaluation.AutoSize = true;
            this.lblEvaluation.Name = "lblEvaluation";
            this.lblEvaluation.Text = "Evaluation:";
            //
            // cboEvaluations
            //
            this.cboEvaluations.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cboEvaluations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEvaluations.Name = "cboEvaluations";
            //
            // lblReports
            //
            this.lblReports.AutoSize = true;
            this.lblReports.Name = "lblReports";
            this.lblReports.Text = "Reports";
            //
            // lblLayersets
            //
            this.lblLayersets.AutoSize = true;
            this.lblLayersets.Name = "lblLayersets";
            this.lblLayersets.Text = "Items to include";
            //
            // listReports
            //
            this.listReports.DisplayMember = "Name";
            this.listReports.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listReports.IntegralHeight = false;
            this.listReports.Name = "listReports";
            //
            // grdLayersets
            //
            this.grdLayersets.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdLayersets.Name = "grdLayersets";
            //
            // flpCommands
            //
            this.flpCommands.AutoSize = true;
            this.flpCommands.Controls.Add(this.cmdClose);
            this.flpCommands.Controls.Add(this.cmdRunReport);
            this.flpCommands.Controls.Add(this.cmdSelectNone);
            this.flpCommands.Controls.Add(this.cmdSelectAll);
            this.flpCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpCommands.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpCommands.Name = "flpCommands";
            //
            // cmdClose
            //
            this.cmdClose.AutoSize = true;
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            //
            // cmdRunReport
            //
            this.cmdRunReport.AutoSize = true;
            this.cmdRunReport.Name = "cmdRunReport";
            this.cmdRunReport.Text = "Run Report";
            //
            // cmdSelectNone
            //
            this.cmdSelectNone.AutoSize = true;
            this.cmdSelectNone.Name = "cmdSelectNone";
            this.cmdSelectNone.Text = "Select None";
            //
            // cmdSelectAll
            //
            this.cmdSelectAll.AutoSize = true;
            this.cmdSelectAll.Name = "cmdSelectAll";
            this.cmdSelectAll.Text = "Select All";
            //
            // Reports
            //
            this.CancelButton = this.cmdClose;
            this.ClientSize = new System.Drawing.Size(760, 480);
            this.Controls.Add(this.tlpMain);
            this.Name = "Reports";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Evaluation Reports";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdLayersets)).EndInit();
            this.flpCommands.ResumeLayout(false);
            this.flpCommands.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.Label lblEvaluation;
        internal System.Windows.Forms.ComboBox cboEvaluations;
        private System.Windows.Forms.Label lblReports;
        private System.Windows.Forms.Label lblLayersets;
        internal System.Windows.Forms.ListBox listReports;
        internal SMS04AddIn.UI.C1FlexGridExtended grdLayersets;
        private System.Windows.Forms.FlowLayoutPanel flpCommands;
        private System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.Button cmdRunReport;
        internal System.Windows.Forms.Button cmdSelectNone;
        internal System.Windows.Forms.Button cmdSelectAll;
    }
}
