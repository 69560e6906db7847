namespace obvoVan
{
    partial class uscEvaluationMain : System.Windows.Forms.UserControl
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.grpEvaluation = new System.Windows.Forms.GroupBox();
            this.tlpEvaluationMain = new System.Windows.Forms.TableLayoutPanel();
            this.tlpEvaluationSelector = new System.Windows.Forms.TableLayoutPanel();
            this.cboEvaluations = new System.Windows.Forms.ComboBox();
            this.cmdDeleteEvaluation = new System.Windows.Forms.Button();
            this.cmdRenameEvaluation = new System.Windows.Forms.Button();
            this.cmdCopyEvaluation = new System.Windows.Forms.Button();
            this.cmdNewEvaluation = new System.Windows.Forms.Button();
            this.tlpEvaluationProperties = new System.Windows.Forms.TableLayoutPanel();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.lblLocation = new System.Windows.Forms.Label();
            this.lblComments = new System.Windows.Forms.Label();
            this.txtLocation = new System.Windows.Forms.TextBox();
            this.lblService = new System.Windows.Forms.Label();
            this.cboService = new System.Windows.Forms.ComboBox();
            this.cboSite = new System.Windows.Forms.ComboBox();
            this.grpEvaluation.SuspendLayout();
            this.tlpEvaluationMain.SuspendLayout();
            this.tlpEvaluationSelector.SuspendLayout();
            this.tlpEvaluationProperties.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpEvaluation
            // 
            this.grpEvaluation.Controls.Add(this.tlpEvaluationMain);
            this.grpEvaluation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpEvaluation.Location = new System.Drawing.Point(0, 0);
            this.grpEvaluation.Name = "grpEvaluation";
            this.grpEvaluation.Size = new System.Drawing.Size(593, 165);
            this.grpEvaluation.TabIndex = 52;
            this.grpEvaluation.TabStop = false;
            this.grpEvaluation.Text = "Evaluation";
            // 
            // tlpEvaluationMain
            // 
            this.tlpEvaluationMain.ColumnCount = 1;
            this.tlpEvaluationMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationMain.Controls.Add(this.tlpEvaluationSelector, 0, 1);
            this.tlpEvaluationMain.Controls.Add(this.tlpEvaluationProperties, 0, 2);
            this.tlpEvaluationMain.Controls.Add(this.cboSite, 0, 0);
            this.tlpEvaluationMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpEvaluationMain.Location = new System.Drawing.Point(3, 16);
            this.tlpEvaluationMain.Name = "tlpEvaluationMain";
            this.tlpEvaluationMain.RowCount = 3;
            this.tlpEvaluationMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpEvaluationMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpEvaluationMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationMain.Size = new System.Drawing.Size(587, 146);
            this.tlpEvaluationMain.TabIndex = 52;
            // 
            // tlpEvaluationSelector
            // 
            this.tlpEvaluationSelector.AutoSize = true;
            this.tlpEvaluationSelector.ColumnCount = 5;
            this.tlpEvaluationSelector.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationSelector.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationSelector.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationSelector.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationSelector.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationSelector.Controls.Add(this.cboEvaluations, 0, 0);
            this.tlpEvaluationSelector.Controls.Add(this.cmdDeleteEvaluation, 4, 0);
            this.tlpEvaluationSelector.Controls.Add(this.cmdRenameEvaluation, 3, 0);
            this.tlpEvaluationSelector.Controls.Add(this.cmdCopyEvaluation, 2, 0);
            this.tlpEvaluationSelector.Controls.Add(this.cmdNewEvaluation, 1, 0);
            this.tlpEvaluationSelector.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpEvaluationSelector.Location = new System.Drawing.Point(3, 30);
            this.tlpEvaluationSelector.Name = "tlpEvaluationSelector";
            this.tlpEvaluationSelector.RowCount = 1;
            this.tlpEvaluationSelector.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationSelector.Size = new System.Drawing.Size(581, 29);
            this.tlpEvaluationSelector.TabIndex = 53;
            // 
            // cboEvaluations
            // 
            this.cboEvaluations.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cboEvaluations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEvaluations.FormattingEnabled = true;
            this.cboEvaluations.Location = new System.Drawing.Point(3, 4);
            this.cboEvaluations.Name = "cboEvaluations";
            this.cboEvaluations.Size = new System.Drawing.Size(271, 21);
            this.cboEvaluations.TabIndex = 32;
            // 
            // cmdDeleteEvaluation
            // 
            this.cmdDeleteEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdDeleteEvaluation.Location = new System.Drawing.Point(508, 3);
            this.cmdDeleteEvaluation.Name = "cmdDeleteEvaluation";
            this.cmdDeleteEvaluation.Size = new System.Drawing.Size(70, 23);
            this.cmdDeleteEvaluation.TabIndex = 34;
            this.cmdDeleteEvaluation.Text = "Delete";
            this.cmdDeleteEvaluation.UseVisualStyleBackColor = true;
            // 
            // cmdRenameEvaluation
            // 
            this.cmdRenameEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdRenameEvaluation.Location = new System.Drawing.Point(432, 3);
            this.cmdRenameEvaluation.Name = "cmdRenameEvaluation";
            this.cmdRenameEvaluation.Size = new System.Drawing.Size(70, 23);
            this.cmdRenameEvaluation.TabIndex = 35;
            this.cmdRenameEvaluation.Text = "Rename";
            this.cmdRenameEvaluation.UseVisualStyleBackColor = true;
            // 
            // cmdCopyEvaluation
            // 
            this.cmdCopyEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdCopyEvaluation.Location = new System.Drawing.Point(356, 3);
            this.cmdCopyEvaluation.Name = "cmdCopyEvaluation";
            this.cmdCopyEvaluation.Size = new System.Drawing.Size(70, 23);
            this.cmdCopyEvaluation.TabIndex = 18;
            this.cmdCopyEvaluation.Text = "Copy";
            this.cmdCopyEvaluation.UseVisualStyleBackColor = true;
            // 
            // cmdNewEvaluation
            // 
            this.cmdNewEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdNewEvaluation.Location = new System.Drawing.Point(280, 3);
            this.cmdNewEvaluation.Name = "cmdNewEvaluation";
            this.cmdNewEvaluation.Size = new System.Drawing.Size(70, 23);
            this.cmdNewEvaluation.TabIndex = 33;
            this.cmdNewEvaluation.Text = "New";
            this.cmdNewEvaluation.UseVisualStyleBackColor = true;
            // 
            // tlpEvaluationProperties
            // 
            this.tlpEvaluationProperties.ColumnCount = 4;
            this.tlpEvaluationProperties.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationProperties.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.13193F));
            this.tlpEvaluationProperties.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationProperties.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.86807F));
            this.tlpEvaluationProperties.Controls.Add(this.txtComments, 3, 1);
            this.tlpEvaluationProperties.Controls.Add(this.label1, 0, 0);
            this.tlpEvaluationProperties.Controls.Add(this.dtpDate, 1, 0);
            this.tlpEvaluationProperties.Controls.Add(this.lblLocation, 0, 1);
            this.tlpEvaluationProperties.Controls.Add(this.lblComments, 2, 1);
            this.tlpEvaluationProperties.Controls.Add(this.txtLocation, 1, 1);
            this.tlpEvaluationProperties.Controls.Add(this.lblService, 2, 0);
            this.tlpEvaluationProperties.Controls.Add(this.cboService, 3, 0);
            this.tlpEvaluationProperties.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpEvaluationProperties.Location = new System.Drawing.Point(3, 65);
            this.tlpEvaluationProperties.Name = "tlpEvaluationProperties";
            this.tlpEvaluationProperties.RowCount = 2;
            this.tlpEvaluationProperties.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpEvaluationProperties.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationProperties.Size = new System.Drawing.Size(581, 78);
            this.tlpEvaluationProperties.TabIndex = 53;
            // 
            // txtComments
            // 
            this.txtComments.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtComments.Location = new System.Drawing.Point(358, 30);
            this.txtComments.MaxLength = 50;
            this.txtComments.Multiline = true;
            this.txtComments.Name = "txtComments";
            this.txtComments.Size = new System.Drawing.Size(220, 45);
            this.txtComments.TabIndex = 47;
            // 
            // label1
            // 
            this.label1.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(33, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(30, 13);
            this.label1.TabIndex = 12;
            this.label1.Text = "Date";
            // 
            // dtpDate
            // 
            this.dtpDate.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.dtpDate.Location = new System.Drawing.Point(69, 3);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Size = new System.Drawing.Size(203, 20);
            this.dtpDate.TabIndex = 13;
            // 
            // lblLocation
            // 
            this.lblLocation.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblLocation.AutoSize = true;
            this.lblLocation.Location = new System.Drawing.Point(3, 46);
            this.lblLocation.Name = "lblLocation";
            this.lblLocation.Size = new System.Drawing.Size(60, 13);
            this.lblLocation.TabIndex = 44;
            this.lblLocation.Text = "Description";
            // 
            // lblComments
            // 
            this.lblComments.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblComments.AutoSize = true;
            this.lblComments.Location = new System.Drawing.Point(296, 46);
            this.lblComments.Name = "lblComments";
            this.lblComments.Size = new System.Drawing.Size(56, 13);
            this.lblComments.TabIndex = 46;
            this.lblComments.Text = "Comments";
            // 
            // txtLocation
            // 
            this.txtLocation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtLocation.Location = new System.Drawing.Point(69, 30);
            this.txtLocation.MaxLength = 50;
            this.txtLocation.Multiline = true;
            this.txtLocation.Name = "txtLocation";
            this.txtLocation.Size = new System.Drawing.Size(221, 45);
            this.txtLocation.TabIndex = 45;
            // 
            // lblService
            // 
            this.lblService.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblService.AutoSize = true;
            this.lblService.Location = new System.Drawing.Point(309, 7);
            this.lblService.Name = "lblService";
            this.lblService.Size = new System.Drawing.Size(43, 13);
            this.lblService.TabIndex = 48;
            this.lblService.Text = "Service";
            // 
            // cboService
            // 
            this.cboService.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboService.FormattingEnabled = true;
            this.cboService.Location = new System.Drawing.Point(358, 3);
            this.cboService.Name = "cboService";
            this.cboService.Size = new System.Drawing.Size(152, 21);
            this.cboService.TabIndex = 52;
            // 
            // cboSite
            // 
            this.cboSite.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cboSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboSite.FormattingEnabled = true;
            this.cboSite.Location = new System.Drawing.Point(3, 3);
            this.cboSite.Name = "cboSite";
            this.cboSite.Size = new System.Drawing.Size(105, 21);
            this.cboSite.TabIndex = 54;
            this.cboSite.Visible = false;
            // 
            // uscEvaluationMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpEvaluation);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "uscEvaluationMain";
            this.Size = new System.Drawing.Size(593, 165);
            this.grpEvaluation.ResumeLayout(false);
            this.tlpEvaluationMain.ResumeLayout(false);
            this.tlpEvaluationMain.PerformLayout();
            this.tlpEvaluationSelector.ResumeLayout(false);
            this.tlpEvaluationProperties.ResumeLayout(false);
            this.tlpEvaluationProperties.PerformLayout();
            this.ResumeLayout(false);

        }
        internal System.Windows.Forms.ComboBox cboSite;
        internal System.Windows.Forms.ComboBox cboEvaluations;
        internal System.Windows.Forms.Button cmdDeleteEvaluation;
        internal System.Windows.Forms.Button cmdRenameEvaluation;
        internal System.Windows.Forms.Button cmdCopyEvaluation;
        internal System.Windows.Forms.Button cmdNewEvaluation;
        internal System.Windows.Forms.TextBox txtComments;
        internal System.Windows.Forms.Label label1;
        internal System.Windows.Forms.DateTimePicker dtpDate;
        internal System.Windows.Forms.Label lblLocation;
        internal System.Windows.Forms.Label lblComments;
        internal System.Windows.Forms.TextBox txtLocation;
        internal System.Windows.Forms.Label lblService;
        internal System.Windows.Forms.ComboBox cboService;
        private System.Windows.Forms.TableLayoutPanel tlpEvaluationMain;
        private System.Windows.Forms.TableLayoutPanel tlpEvaluationSelector;
        private System.Windows.Forms.TableLayoutPanel tlpEvaluationProperties;
        private System.Windows.Forms.GroupBox grpEvaluation;
    }
}
