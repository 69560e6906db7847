namespace obvoVan
{
    using System;

    public class uscEvaluationFocusOnSection : System.Windows.Forms.UserControl
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.CheckBox chkTrackSelections;
        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.Label lblDetail;
        private System.Windows.Forms.Label lblMain;

        public uscEvaluationFocusOnSection()
            : base()
        {

            InitializeComponent();

        }

        private void chkTrackSelections_CheckedChanged(object sender, System.EventArgs e)
        {
            if (this.chkTrackSelections.Checked)
            {
                this.lblMain.Text = "Selector Mode";
                this.lblDetail.Text = "Data from one section are shown. " + System.Environment.NewLine + 
                    "Use a selector or the evaluation" + System.Environment.NewLine + 
                    "checklist to change sections.";
                this.chkTrackSelections.Image = global::obvoVan.Properties.Resources.icons8_one;
            }
            else
            { 
                this.lblMain.Text = "Independent Mode";
                this.lblDetail.Text = "Data from all sections are shown. " + System.Environment.NewLine +
                    "Selectors are ignored.";
                this.chkTrackSelections.Image = global::obvoVan.Properties.Resources.icons8_all; 
            }
        }

        public System.Windows.Forms.CheckBox TrackSelectionsCheckbox
        {
            get { return this.chkTrackSelections; }
        }

        private void lblMain_Click(object sender, System.EventArgs e)
        {
            // Toggle independent/selector modes with clicks on their labels.
            this.chkTrackSelections.Checked = !this.chkTrackSelections.Checked;
        }

        private void lblDetail_Click(object sender, System.EventArgs e)
        {
            // Toggle independent/selector modes with clicks on their labels.
            this.chkTrackSelections.Checked = !this.chkTrackSelections.Checked;
        }

        //The control overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        private void InitializeComponent()
        {
            this.chkTrackSelections = new System.Windows.Forms.CheckBox();
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.lblDetail = new System.Windows.Forms.Label();
            this.lblMain = new System.Windows.Forms.Label();
            this.tlpMain.SuspendLayout();
            this.SuspendLayout();
            // 
            //chkTrackSelections
            // 
            this.chkTrackSelections.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.chkTrackSelections.Appearance = System.Windows.Forms.Appearance.Button;
            this.chkTrackSelections.Image = global::obvoVan.Properties.Resources.icons8_all;
            this.chkTrackSelections.Location = new System.Drawing.Point(2, 11);
            this.chkTrackSelections.Margin = new System.Windows.Forms.Padding(2);
            this.chkTrackSelections.Name = "chkTrackSelections";
            this.tlpMain.SetRowSpan(this.chkTrackSelections, 2);
            this.chkTrackSelections.Size = new System.Drawing.Size(40, 40);
            this.chkTrackSelections.TabIndex = 1007;
            this.chkTrackSelections.UseVisualStyleBackColor = true;
            this.chkTrackSelections.CheckedChanged += new System.EventHandler(this.chkTrackSelections_CheckedChanged);
            // 
            //tlpMain
            // 
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
            this.tlpMain.Controls.Add(this.lblDetail, 1, 1);
            this.tlpMain.Controls.Add(this.chkTrackSelections, 0, 0);
            this.tlpMain.Controls.Add(this.lblMain, 1, 0);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 2;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
            this.tlpMain.Size = new System.Drawing.Size(256, 63);
            this.tlpMain.TabIndex = 1008;
            // 
            //lblDetail
            // 
            this.lblDetail.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblDetail.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Italic))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDetail.Location = new System.Drawing.Point(47, 20);
            this.lblDetail.Name = "lblDetail";
            this.lblDetail.Size = new System.Drawing.Size(206, 43);
            this.lblDetail.TabIndex = 0;
            this.lblDetail.Text = "Data from all sections are shown.  Selectors are ignored.";
            this.lblDetail.Click += new System.EventHandler(this.lblDetail_Click);
            // 
            //lblMain
            // 
            this.lblMain.AutoSize = true;
            this.lblMain.Font = new System.Drawing.Font("Microsoft Sans Serif", 12f, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMain.Location = new System.Drawing.Point(47, 0);
            this.lblMain.Name = "lblMain";
            this.lblMain.Size = new System.Drawing.Size(160, 20);
            this.lblMain.TabIndex = 1;
            this.lblMain.Text = "Independent Mode";
            this.lblMain.Click += new System.EventHandler(this.lblMain_Click);
            // 
            //uscEvaluationFocusOnSection
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpMain);
            this.Name = "uscEvaluationFocusOnSection";
            this.Size = new System.Drawing.Size(256, 63);
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.ResumeLayout(false);

        }
    }

}
