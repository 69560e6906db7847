using System.ComponentModel;

namespace obvoVan
{
    public partial class NDT_ISMReport
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private C1.Win.FlexReport.C1FlexReport reportISM;
        private C1.Win.FlexViewer.C1FlexViewer c1fvViewer;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NDT_ISMReport));
            this.reportISM = new C1.Win.FlexReport.C1FlexReport();
            this.c1fvViewer = new C1.Win.FlexViewer.C1FlexViewer();
            ((System.ComponentModel.ISupportInitialize)(this.c1fvViewer)).BeginInit();
            this.SuspendLayout();
            // 
            // reportISM
            // 
            this.reportISM.ReportDefinition = resources.GetString("reportISM.ReportDefinition");
            this.reportISM.ReportName = "c1FlexReport1";
            // 
            // c1fvViewer
            // 
            this.c1fvViewer.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.c1fvViewer.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.c1fvViewer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.c1fvViewer.Location = new System.Drawing.Point(0, 0);
            this.c1fvViewer.Name = "c1fvViewer";
            this.c1fvViewer.Size = new System.Drawing.Size(937, 494);
            this.c1fvViewer.TabIndex = 0;
            // 
            // NDT_ISMReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(937, 494);
            this.Controls.Add(this.c1fvViewer);
            this.Name = "NDT_ISMReport";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "ISM Report Viewer";
            ((System.ComponentModel.ISupportInitialize)(this.c1fvViewer)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
