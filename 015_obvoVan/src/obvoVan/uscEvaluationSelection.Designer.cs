namespace obvoVan
{
    partial class uscEvaluationSelection : System.Windows.Forms.UserControl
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
            this.cmbEvaluationDates = new System.Windows.Forms.ComboBox();
            this.cmdEvaluationManager = new System.Windows.Forms.Button();
            this.tlpEvaluations = new System.Windows.Forms.TableLayoutPanel();
            this.grpEvaluations = new System.Windows.Forms.GroupBox();
            this.tlpEvaluations.SuspendLayout();
            this.grpEvaluations.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmbEvaluationDates
            // 
            this.cmbEvaluationDates.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbEvaluationDates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEvaluationDates.FormattingEnabled = true;
            this.cmbEvaluationDates.Location = new System.Drawing.Point(3, 6);
            this.cmbEvaluationDates.Name = "cmbEvaluationDates";
            this.cmbEvaluationDates.Size = new System.Drawing.Size(182, 21);
            this.cmbEvaluationDates.TabIndex = 1;
            // 
            // cmdEvaluationManager
            // 
            this.cmdEvaluationManager.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdEvaluationManager.Location = new System.Drawing.Point(198, 5);
            this.cmdEvaluationManager.Margin = new System.Windows.Forms.Padding(10, 3, 20, 3);
            this.cmdEvaluationManager.Name = "cmdEvaluationManager";
            this.cmdEvaluationManager.Size = new System.Drawing.Size(137, 23);
            this.cmdEvaluationManager.TabIndex = 65;
            this.cmdEvaluationManager.Text = "Evaluation Manager...";
            this.cmdEvaluationManager.UseVisualStyleBackColor = true;
            // 
            // tlpEvaluations
            // 
            this.tlpEvaluations.ColumnCount = 2;
            this.tlpEvaluations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluations.Controls.Add(this.cmbEvaluationDates, 0, 0);
            this.tlpEvaluations.Controls.Add(this.cmdEvaluationManager, 1, 0);
            this.tlpEvaluations.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpEvaluations.Location = new System.Drawing.Point(3, 16);
            this.tlpEvaluations.Name = "tlpEvaluations";
            this.tlpEvaluations.RowCount = 1;
            this.tlpEvaluations.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluations.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34F));
            this.tlpEvaluations.Size = new System.Drawing.Size(355, 34);
            this.tlpEvaluations.TabIndex = 67;
            // 
            // grpEvaluations
            // 
            this.grpEvaluations.Controls.Add(this.tlpEvaluations);
            this.grpEvaluations.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpEvaluations.Location = new System.Drawing.Point(0, 0);
            this.grpEvaluations.Name = "grpEvaluations";
            this.grpEvaluations.Size = new System.Drawing.Size(361, 53);
            this.grpEvaluations.TabIndex = 68;
            this.grpEvaluations.TabStop = false;
            this.grpEvaluations.Text = "Evaluations";
            // 
            // uscEvaluationSelection
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpEvaluations);
            this.Name = "uscEvaluationSelection";
            this.Size = new System.Drawing.Size(361, 53);
            this.tlpEvaluations.ResumeLayout(false);
            this.grpEvaluations.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        internal System.Windows.Forms.ComboBox cmbEvaluationDates;
        internal System.Windows.Forms.Button cmdEvaluationManager;
        private System.Windows.Forms.TableLayoutPanel tlpEvaluations;
        private System.Windows.Forms.GroupBox grpEvaluations;
    }
}
