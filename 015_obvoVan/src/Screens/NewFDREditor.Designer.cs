namespace obvoVan
{
    partial class NewFDREditor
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
            this.uscEditFDR1 = new obvoVan.uscEditFDR();
            this.flpCommands = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdClose = new System.Windows.Forms.Button();
            this.flpCommands.SuspendLayout();
            this.SuspendLayout();
            //
            // uscEditFDR1
            //
            this.uscEditFDR1.AutoScroll = true;
            this.uscEditFDR1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uscEditFDR1.Name = "uscEditFDR1";
            //
            // flpCommands
            //
            this.flpCommands.AutoSize = true;
            this.flpCommands.Controls.Add(this.cmdClose);
            this.flpCommands.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.flpCommands.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpCommands.Name = "flpCommands";
            //
            // cmdClose
            //
            this.cmdClose.AutoSize = true;
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Text = "Close";
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            //
            // NewFDREditor
            //
            this.ClientSize = new System.Drawing.Size(640, 600);
            this.Controls.Add(this.uscEditFDR1);
            this.Controls.Add(this.flpCommands);
            this.Name = "NewFDREditor";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Section Properties";
            this.flpCommands.ResumeLayout(false);
            this.flpCommands.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        internal obvoVan.uscEditFDR uscEditFDR1;
        private System.Windows.Forms.FlowLayoutPanel flpCommands;
        private System.Windows.Forms.Button cmdClose;
    }
}
