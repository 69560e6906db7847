using System.ComponentModel;

namespace obvoVan
{
    public partial class Reports_FlexReportViewer
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private C1.Win.FlexReport.C1FlexReport FlexReport;
        private C1.Win.FlexViewer.C1FlexViewer c1fvViewer;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Reports_FlexReportViewer));
            this.FlexReport = new C1.Win.FlexReport.C1FlexReport();
            this.c1fvViewer = new C1.Win.FlexViewer.C1FlexViewer();
            ((System.ComponentModel.ISupportInitialize)(this.c1fvViewer)).BeginInit();
            this.SuspendLayout();
            // 
            // FlexReport
            // 
            this.FlexReport.ReportDefinition = resources.GetString("FlexReport.ReportDefinition");
            this.FlexReport.ReportName = "c1FlexReport1";
            // 
            // c1fvViewer
            // 
            this.c1fvViewer.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.c1fvViewer.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.c1fvViewer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.c1fvViewer.Location = new System.Drawing.Point(0, 0);
            this.c1fvViewer.Margin = new System.Windows.Forms.Padding(12, 12, 12, 12);
            this.c1fvViewer.Name = "c1fvViewer";
            this.c1fvViewer.Size = new System.Drawing.Size(1874, 950);
            this.c1fvViewer.TabIndex = 0;
            // 
            // Reports_FlexReportViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1874, 950);
            this.Controls.Add(this.c1fvViewer);
            this.Margin = new System.Windows.Forms.Padding(6, 6, 6, 6);
            this.Name = "Reports_FlexReportViewer";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Report Viewer";
            ((System.ComponentModel.ISupportInitialize)(this.c1fvViewer)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

    }
}
