namespace obvoVan
{
    partial class RelocatePCData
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
            this.flpEvaluation = new System.Windows.Forms.FlowLayoutPanel();
            this.lblEvaluation = new System.Windows.Forms.Label();
            this.cboEvaluation = new System.Windows.Forms.ComboBox();
            this.lblSource = new System.Windows.Forms.Label();
            this.lblDestination = new System.Windows.Forms.Label();
            this.treeSource = new C1.Win.C1FlexGrid.C1FlexGrid();
            this.treeDestination = new C1.Win.C1FlexGrid.C1FlexGrid();
            this.errorMsg = new System.Windows.Forms.Label();
            this.flpCommands = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdMove = new System.Windows.Forms.Button();
            this.tlpMain.SuspendLayout();
            this.flpEvaluation.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.treeSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.treeDestination)).BeginInit();
            this.flpCommands.SuspendLayout();
            this.SuspendLayout();
            //
            // tlpMain
            //
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.Controls.Add(this.flpEvaluation, 0, 0);
            this.tlpMain.SetColumnSpan(this.flpEvaluation, 2);
            this.tlpMain.Controls.Add(this.lblSource, 0, 1);
            this.tlpMain.Controls.Add(this.lblDestination, 1, 1);
            this.tlpMain.Controls.Add(this.treeSource, 0, 2);
            this.tlpMain.Controls.Add(this.treeDestination, 1, 2);
            this.tlpMain.Controls.Add(this.errorMsg, 0, 3);
            this.tlpMain.SetColumnSpan(this.errorMsg, 2);
            this.tlpMain.Controls.Add(this.flpCommands, 0, 4);
            this.tlpMain.SetColumnSpan(this.flpCommands, 2);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 5;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // flpEvaluation
            //
            this.flpEvaluation.AutoSize = true;
            this.flpEvaluation.Controls.Add(this.lblEvaluation);
            this.flpEvaluation.Controls.Add(this.cboEvaluation);
            this.flpEvaluation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpEvaluation.Name = "flpEvaluation";
            //
            // lblEvaluation
            //
            this.lblEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblEvaluation.AutoSize = true;
            this.lblEvaluation.Name = "lblEvaluation";
            this.lblEvaluation.Text = "Evaluation:";
            //
            // cboEvaluation
            //
            this.cboEvaluation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEvaluation.Name = "cboEvaluation";
            this.cboEvaluation.Width = 360;
            //
            // lblSource
            //
            this.lblSource.AutoSize = true;
            this.lblSource.Name = "lblSource";
            this.lblSource.Text = "Move the data of (sections with data)";
            //
            // lblDestination
            //
            this.lblDestination.AutoSize = true;
            this.lblDestination.Name = "lblDestination";
            this.lblDestination.Text = "To (sections without data)";
            //
            // treeSource
            //
            this.treeSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeSource.Name = "treeSource";
            //
            // treeDestination
            //
            this.treeDestination.AllowDrop = true;
            this.treeDestination.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeDestination.Name = "treeDestination";
            //
            // errorMsg
            //
            this.errorMsg.AutoSize = true;
            this.errorMsg.Dock = System.Windows.Forms.DockStyle.Fill;
            this.errorMsg.Name = "errorMsg";
            //
            // flpCommands
            //
            this.flpCommands.AutoSize = true;
            this.flpCommands.Controls.Add(this.cmdClose);
            this.flpCommands.Controls.Add(this.cmdMove);
            this.flpCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpCommands.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpCommands.Name = "flpCommands";
            //
            // cmdClose
            //
            this.cmdClose.AutoSize = true;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            //
            // cmdMove
            //
            this.cmdMove.AutoSize = true;
            this.cmdMove.Name = "cmdMove";
            this.cmdMove.Text = "Move";
            //
            // RelocatePCData
            //
            this.ClientSize = new System.Drawing.Size(800, 560);
            this.Controls.Add(this.tlpMain);
            this.Name = "RelocatePCData";
            this.Text = "Relocate Evaluation Data";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpEvaluation.ResumeLayout(false);
            this.flpEvaluation.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.treeSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.treeDestination)).EndInit();
            this.flpCommands.ResumeLayout(false);
            this.flpCommands.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.FlowLayoutPanel flpEvaluation;
        private System.Windows.Forms.Label lblEvaluation;
        internal System.Windows.Forms.ComboBox cboEvaluation;
        private System.Windows.Forms.Label lblSource;
        private System.Windows.Forms.Label lblDestination;
        internal C1.Win.C1FlexGrid.C1FlexGrid treeSource;
        internal C1.Win.C1FlexGrid.C1FlexGrid treeDestination;
        internal System.Windows.Forms.Label errorMsg;
        private System.Windows.Forms.FlowLayoutPanel flpCommands;
        internal System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.Button cmdMove;
    }
}
