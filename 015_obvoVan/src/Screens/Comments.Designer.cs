namespace peldeNia
{
    partial class Comments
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
            this.txtComments = new System.Windows.Forms.TextBox();
            this.flpCommands = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdOK = new System.Windows.Forms.Button();
            this.flpCommands.SuspendLayout();
            this.SuspendLayout();
            //
            // txtComments
            //
            this.txtComments.AcceptsReturn = true;
            this.txtComments.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtComments.Multiline = true;
            this.txtComments.Name = "txtComments";
            this.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            //
            // flpCommands
            //
            this.flpCommands.AutoSize = true;
            this.flpCommands.Controls.Add(this.cmdCancel);
            this.flpCommands.Controls.Add(this.cmdOK);
            this.flpCommands.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.flpCommands.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpCommands.Name = "flpCommands";
            //
            // cmdCancel
            //
            this.cmdCancel.AutoSize = true;
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Text = "Cancel";
            //
            // cmdOK
            //
            this.cmdOK.AutoSize = true;
            this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Text = "OK";
            //
            // Comments
            //
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new System.Drawing.Size(480, 280);
            this.Controls.Add(this.txtComments);
            this.Controls.Add(this.flpCommands);
            this.Name = "Comments";
            this.Text = "Comments";
            this.flpCommands.ResumeLayout(false);
            this.flpCommands.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TextBox txtComments;
        private System.Windows.Forms.FlowLayoutPanel flpCommands;
        private System.Windows.Forms.Button cmdCancel;
        private System.Windows.Forms.Button cmdOK;
    }
}
