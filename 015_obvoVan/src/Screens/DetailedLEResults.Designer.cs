namespace obvoVan
{
    partial class DetailedLEResults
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
            this.flpTop = new System.Windows.Forms.FlowLayoutPanel();
            this.lblTrafficItem = new System.Windows.Forms.Label();
            this.cboTrafficItem = new System.Windows.Forms.ComboBox();
            this.grpMethod = new System.Windows.Forms.GroupBox();
            this.flpMethod = new System.Windows.Forms.FlowLayoutPanel();
            this.optYULEA = new System.Windows.Forms.RadioButton();
            this.optBELBEVIO5 = new System.Windows.Forms.RadioButton();
            this.optBISAR = new System.Windows.Forms.RadioButton();
            this.grpLayers = new System.Windows.Forms.GroupBox();
            this.dgvLayers = new System.Windows.Forms.DataGridView();
            this.grpLoads = new System.Windows.Forms.GroupBox();
            this.dgvLoads = new System.Windows.Forms.DataGridView();
            this.grpEvalPoints = new System.Windows.Forms.GroupBox();
            this.dgvEvalPoints = new System.Windows.Forms.DataGridView();
            this.grpDepths = new System.Windows.Forms.GroupBox();
            this.tlpDepths = new System.Windows.Forms.TableLayoutPanel();
            this.dgvDepths = new System.Windows.Forms.DataGridView();
            this.flpDepthCommands = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdAddDepth = new System.Windows.Forms.Button();
            this.cmdDeleteDepth = new System.Windows.Forms.Button();
            this.grpResults = new System.Windows.Forms.GroupBox();
            this.dgvResults = new System.Windows.Forms.DataGridView();
            this.cmdClose = new System.Windows.Forms.Button();
            this.tlpMain.SuspendLayout();
            this.flpTop.SuspendLayout();
            this.grpMethod.SuspendLayout();
            this.flpMethod.SuspendLayout();
            this.grpLayers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLayers)).BeginInit();
            this.grpLoads.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLoads)).BeginInit();
            this.grpEvalPoints.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvEvalPoints)).BeginInit();
            this.grpDepths.SuspendLayout();
            this.tlpDepths.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDepths)).BeginInit();
            this.flpDepthCommands.SuspendLayout();
            this.grpResults.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvResults)).BeginInit();
            this.SuspendLayout();
            //
            // tlpMain
            //
            this.tlpMain.ColumnCount = 3;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
            this.tlpMain.Controls.Add(this.flpTop, 0, 0);
            this.tlpMain.SetColumnSpan(this.flpTop, 3);
            this.tlpMain.Controls.Add(this.grpLayers, 0, 1);
            this.tlpMain.Controls.Add(this.grpLoads, 1, 1);
            this.tlpMain.Controls.Add(this.grpEvalPoints, 2, 1);
            this.tlpMain.Controls.Add(this.grpDepths, 0, 2);
            this.tlpMain.Controls.Add(this.grpResults, 1, 2);
            this.tlpMain.SetColumnSpan(this.grpResults, 2);
            this.tlpMain.Controls.Add(this.cmdClose, 2, 3);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 4;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // flpTop
            //
            this.flpTop.AutoSize = true;
            this.flpTop.Controls.Add(this.lblTrafficItem);
            this.flpTop.Controls.Add(this.cboTrafficItem);
            this.flpTop.Controls.Add(this.grpMethod);
            this.flpTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpTop.Name = "flpTop";
            //
            // lblTrafficItem
            //
            this.lblTrafficItem.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblTrafficItem.AutoSize = true;
            this.lblTrafficItem.Name = "lblTrafficItem";
            this.lblTrafficItem.Text = "Vehicle / gross weight:";
            //
            // cboTrafficItem
            //
            this.cboTrafficItem.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cboTrafficItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTrafficItem.Name = "cboTrafficItem";
            this.cboTrafficItem.Width = 300;
            //
            // grpMethod
            //
            this.grpMethod.Size = new System.Drawing.Size(300, 45);
            this.grpMethod.Controls.Add(this.flpMethod);
            this.grpMethod.Name = "grpMethod";
            this.grpMethod.Text = "Layered elastic method";
            //
            // flpMethod
            //
            this.flpMethod.AutoSize = true;
            this.flpMethod.Controls.Add(this.optYULEA);
            this.flpMethod.Controls.Add(this.optBELBEVIO5);
            this.flpMethod.Controls.Add(this.optBISAR);
            this.flpMethod.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMethod.Name = "flpMethod";
            //
            // optYULEA
            //
            this.optYULEA.AutoSize = true;
            this.optYULEA.Name = "optYULEA";
            this.optYULEA.Text = "YULEA";
            //
            // optBELBEVIO5
            //
            this.optBELBEVIO5.AutoSize = true;
            this.optBELBEVIO5.Name = "optBELBEVIO5";
            this.optBELBEVIO5.Text = "BELBEVIO5";
            //
            // optBISAR
            //
            this.optBISAR.AutoSize = true;
            this.optBISAR.Name = "optBISAR";
            this.optBISAR.Text = "BISAR";
            //
            // grpLayers
            //
            this.grpLayers.Controls.Add(this.dgvLayers);
            this.grpLayers.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpLayers.Name = "grpLayers";
            this.grpLayers.Text = "Layers";
            //
            // dgvLayers
            //
            this.dgvLayers.AllowUserToAddRows = false;
            this.dgvLayers.AllowUserToDeleteRows = false;
            this.dgvLayers.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvLayers.Name = "dgvLayers";
            this.dgvLayers.ReadOnly = true;
            this.dgvLayers.RowHeadersVisible = false;
            //
            // grpLoads
            //
            this.grpLoads.Controls.Add(this.dgvLoads);
            this.grpLoads.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpLoads.Name = "grpLoads";
            this.grpLoads.Text = "Wheel loads";
            //
            // dgvLoads
            //
            this.dgvLoads.AllowUserToAddRows = false;
            this.dgvLoads.AllowUserToDeleteRows = false;
            this.dgvLoads.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvLoads.Name = "dgvLoads";
            this.dgvLoads.ReadOnly = true;
            this.dgvLoads.RowHeadersVisible = false;
            //
            // grpEvalPoints
            //
            this.grpEvalPoints.Controls.Add(this.dgvEvalPoints);
            this.grpEvalPoints.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpEvalPoints.Name = "grpEvalPoints";
            this.grpEvalPoints.Text = "Evaluation points";
            //
            // dgvEvalPoints
            //
            this.dgvEvalPoints.AllowUserToAddRows = false;
            this.dgvEvalPoints.AllowUserToDeleteRows = false;
            this.dgvEvalPoints.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvEvalPoints.Name = "dgvEvalPoints";
            this.dgvEvalPoints.ReadOnly = true;
            this.dgvEvalPoints.RowHeadersVisible = false;
            //
            // grpDepths
            //
            this.grpDepths.Controls.Add(this.tlpDepths);
            this.grpDepths.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpDepths.Name = "grpDepths";
            this.grpDepths.Text = "Calculation depths";
            //
            // tlpDepths
            //
            this.tlpDepths.ColumnCount = 1;
            this.tlpDepths.Controls.Add(this.dgvDepths, 0, 0);
            this.tlpDepths.Controls.Add(this.flpDepthCommands, 0, 1);
            this.tlpDepths.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpDepths.Name = "tlpDepths";
            this.tlpDepths.RowCount = 2;
            this.tlpDepths.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpDepths.RowStyles.Add(new System.Windows.Forms.RowStyle());
            //
            // dgvDepths
            //
            this.dgvDepths.AllowUserToAddRows = false;
            this.dgvDepths.AllowUserToDeleteRows = false;
            this.dgvDepths.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvDepths.Name = "dgvDepths";
            this.dgvDepths.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            //
            // flpDepthCommands
            //
            this.flpDepthCommands.AutoSize = true;
            this.flpDepthCommands.Controls.Add(this.cmdAddDepth);
            this.flpDepthCommands.Controls.Add(this.cmdDeleteDepth);
            this.flpDepthCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpDepthCommands.Name = "flpDepthCommands";
            //
            // cmdAddDepth
            //
            this.cmdAddDepth.AutoSize = true;
            this.cmdAddDepth.Name = "cmdAddDepth";
            this.cmdAddDepth.Text = "Add";
            //
            // cmdDeleteDepth
            //
            this.cmdDeleteDepth.AutoSize = true;
            this.cmdDeleteDepth.Name = "cmdDeleteDepth";
            this.cmdDeleteDepth.Text = "Delete";
            //
            // grpResults
            //
            this.grpResults.Controls.Add(this.dgvResults);
            this.grpResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpResults.Name = "grpResults";
            this.grpResults.Text = "Results";
            //
            // dgvResults
            //
            this.dgvResults.AllowUserToAddRows = false;
            this.dgvResults.AllowUserToDeleteRows = false;
            this.dgvResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvResults.Name = "dgvResults";
            this.dgvResults.ReadOnly = true;
            this.dgvResults.RowHeadersVisible = false;
            //
            // cmdClose
            //
            this.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdClose.AutoSize = true;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            //
            // DetailedLEResults
            //
            this.CancelButton = this.cmdClose;
            this.ClientSize = new System.Drawing.Size(900, 600);
            this.Controls.Add(this.tlpMain);
            this.Name = "DetailedLEResults";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Detailed Layered Elastic Results";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpTop.ResumeLayout(false);
            this.flpTop.PerformLayout();
            this.grpMethod.ResumeLayout(false);
            this.grpMethod.PerformLayout();
            this.flpMethod.ResumeLayout(false);
            this.flpMethod.PerformLayout();
            this.grpLayers.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvLayers)).EndInit();
            this.grpLoads.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvLoads)).EndInit();
            this.grpEvalPoints.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvEvalPoints)).EndInit();
            this.grpDepths.ResumeLayout(false);
            this.tlpDepths.ResumeLayout(false);
            this.tlpDepths.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDepths)).EndInit();
            this.flpDepthCommands.ResumeLayout(false);
            this.flpDepthCommands.PerformLayout();
            this.grpResults.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvResults)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.FlowLayoutPanel flpTop;
        private System.Windows.Forms.Label lblTrafficItem;
        internal System.Windows.Forms.ComboBox cboTrafficItem;
        internal System.Windows.Forms.GroupBox grpMethod;
        private System.Windows.Forms.FlowLayoutPanel flpMethod;
        internal System.Windows.Forms.RadioButton optYULEA;
        internal System.Windows.Forms.RadioButton optBELBEVIO5;
        internal System.Windows.Forms.RadioButton optBISAR;
        private System.Windows.Forms.GroupBox grpLayers;
        internal System.Windows.Forms.DataGridView dgvLayers;
        private System.Windows.Forms.GroupBox grpLoads;
        internal System.Windows.Forms.DataGridView dgvLoads;
        private System.Windows.Forms.GroupBox grpEvalPoints;
        internal System.Windows.Forms.DataGridView dgvEvalPoints;
        private System.Windows.Forms.GroupBox grpDepths;
        private System.Windows.Forms.TableLayoutPanel tlpDepths;
        internal System.Windows.Forms.DataGridView dgvDepths;
        private System.Windows.Forms.FlowLayoutPanel flpDepthCommands;
        internal System.Windows.Forms.Button cmdAddDepth;
        internal System.Windows.Forms.Button cmdDeleteDepth;
        private System.Windows.Forms.GroupBox grpResults;
        internal System.Windows.Forms.DataGridView dgvResults;
        internal System.Windows.Forms.Button cmdClose;
    }
}
