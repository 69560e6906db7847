using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace obvoVan
{
    public partial class EvaluationImportResults
    {
        private IContainer components;
        private TableLayoutPanel tlpAll;
        private DataGridViewTextBoxColumn Type;
        private DataGridViewTextBoxColumn LocationOrDescription;
        private DataGridViewTextBoxColumn Result;
        internal DataGridView dgvResults;
        internal TextBox txtImportResult;
        internal Button cmdOK;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.tlpAll = new TableLayoutPanel();
            this.cmdOK = new Button();
            this.txtImportResult = new TextBox();
            this.dgvResults = new DataGridView();
            this.Type = new DataGridViewTextBoxColumn();
            this.LocationOrDescription = new DataGridViewTextBoxColumn();
            this.Result = new DataGridViewTextBoxColumn();
            this.tlpAll.SuspendLayout();
            ((ISupportInitialize)this.dgvResults).BeginInit();
            this.SuspendLayout();
            // 
            // tlpAll
            // 
            this.tlpAll.ColumnCount = 2;
            this.tlpAll.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tlpAll.ColumnStyles.Add(new ColumnStyle());
            this.tlpAll.Controls.Add(this.cmdOK, 1, 2);
            this.tlpAll.Controls.Add(this.txtImportResult, 0, 0);
            this.tlpAll.Controls.Add(this.dgvResults, 0, 1);
            this.tlpAll.Dock = DockStyle.Fill;
            this.tlpAll.Location = new Point(0, 0);
            this.tlpAll.Name = "tlpAll";
            this.tlpAll.RowCount = 3;
            this.tlpAll.RowStyles.Add(new RowStyle());
            this.tlpAll.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tlpAll.RowStyles.Add(new RowStyle());
            this.tlpAll.Size = new Size(800, 450);
            this.tlpAll.TabIndex = 0;
            // 
            // cmdOK
            // 
            this.cmdOK.DialogResult = DialogResult.Cancel;
            this.cmdOK.Location = new Point(710, 415);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new Size(87, 32);
            this.cmdOK.TabIndex = 0;
            this.cmdOK.Text = "OK";
            this.cmdOK.UseVisualStyleBackColor = true;
            this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            // 
            // txtImportResult
            // 
            this.txtImportResult.BackColor = SystemColors.Control;
            this.tlpAll.SetColumnSpan(this.txtImportResult, 2);
            this.txtImportResult.Dock = DockStyle.Fill;
            this.txtImportResult.Enabled = false;
            this.txtImportResult.Location = new Point(3, 3);
            this.txtImportResult.Multiline = true;
            this.txtImportResult.Name = "txtImportResult";
            this.txtImportResult.Size = new Size(794, 54);
            this.txtImportResult.TabIndex = 1;
            // 
            // dgvResults
            // 
            this.dgvResults.AllowUserToAddRows = false;
            this.dgvResults.AllowUserToDeleteRows = false;
            this.dgvResults.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvResults.Columns.AddRange(new DataGridViewColumn[] {
                this.Type,
                this.LocationOrDescription,
                this.Result});
            this.tlpAll.SetColumnSpan(this.dgvResults, 2);
            this.dgvResults.Dock = DockStyle.Fill;
            this.dgvResults.Location = new Point(3, 63);
            this.dgvResults.Name = "dgvResults";
            this.dgvResults.ReadOnly = true;
            this.dgvResults.Size = new Size(794, 346);
            this.dgvResults.TabIndex = 2;
            // 
            // Type
            // 
            this.Type.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            this.Type.DataPropertyName = "Type";
            this.Type.HeaderText = "Type";
            this.Type.Name = "Type";
            this.Type.ReadOnly = true;
            this.Type.Width = 56;
            // 
            // LocationOrDescription
            // 
            this.LocationOrDescription.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            this.LocationOrDescription.DataPropertyName = "LocationOrDescription";
            this.LocationOrDescription.HeaderText = "Location/Description";
            this.LocationOrDescription.Name = "LocationOrDescription";
            this.LocationOrDescription.ReadOnly = true;
            this.LocationOrDescription.Width = 131;
            // 
            // Result
            // 
            this.Result.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            this.Result.DataPropertyName = "Result";
            this.Result.HeaderText = "Result";
            this.Result.Name = "Result";
            this.Result.ReadOnly = true;
            this.Result.Width = 62;
            // 
            // EvaluationImportResults
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.cmdOK;
            this.ClientSize = new Size(800, 450);
            this.Controls.Add(this.tlpAll);
            this.Name = "EvaluationImportResults";
            this.ShowIcon = false;
            this.Text = "Evaluation Import Results";
            this.tlpAll.ResumeLayout(false);
            this.tlpAll.PerformLayout();
            ((ISupportInitialize)this.dgvResults).EndInit();
            this.ResumeLayout(false);
        }
    }
}
