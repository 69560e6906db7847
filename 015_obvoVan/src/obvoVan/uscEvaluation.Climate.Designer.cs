namespace obvoVan
{
    public class uscEvaluationClimate : System.Windows.Forms.UserControl, IEvaluationClimateUI
    {

        internal System.Windows.Forms.GroupBox grpMain;
        private System.Windows.Forms.TableLayoutPanel tlpWeatherStation;
        internal System.Windows.Forms.PictureBox frostInfoPictureBox;
        internal System.Windows.Forms.Label lblWeatherStation;
        private System.ComponentModel.IContainer components;


        #region Windows Form Designer generated code
        public uscEvaluationClimate()
            : base()
        {

            InitializeComponent();
        }

        System.Windows.Forms.Label IEvaluationClimateUI.WeatherStationLabel
        {
            get
            {
                return this.lblWeatherStation;
            }
        }

        System.Windows.Forms.PictureBox IEvaluationClimateUI.WeatherStationPictureBox
        {
            get
            {
                return this.frostInfoPictureBox;
            }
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
        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent()
        {
            this.grpMain = new System.Windows.Forms.GroupBox();
            this.tlpWeatherStation = new System.Windows.Forms.TableLayoutPanel();
            this.frostInfoPictureBox = new System.Windows.Forms.PictureBox();
            this.lblWeatherStation = new System.Windows.Forms.Label();
            this.grpMain.SuspendLayout();
            this.tlpWeatherStation.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.frostInfoPictureBox)).BeginInit();
            this.SuspendLayout();
            //
            //grpMain
            //
            this.grpMain.AutoSize = true;
            this.grpMain.Controls.Add(this.tlpWeatherStation);
            this.grpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpMain.Location = new System.Drawing.Point(0, 0);
            this.grpMain.Name = "grpMain";
            this.grpMain.Size = new System.Drawing.Size(237, 47);
            this.grpMain.TabIndex = 87;
            this.grpMain.TabStop = false;
            this.grpMain.Text = "Evaluation climate";
            //
            //tlpWeatherStation
            //
            this.tlpWeatherStation.AutoSize = true;
            this.tlpWeatherStation.ColumnCount = 2;
            this.tlpWeatherStation.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0f));
            this.tlpWeatherStation.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpWeatherStation.Controls.Add(this.frostInfoPictureBox, 1, 0);
            this.tlpWeatherStation.Controls.Add(this.lblWeatherStation, 0, 0);
            this.tlpWeatherStation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpWeatherStation.Location = new System.Drawing.Point(3, 16);
            this.tlpWeatherStation.Name = "tlpWeatherStation";
            this.tlpWeatherStation.RowCount = 1;
            this.tlpWeatherStation.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpWeatherStation.Size = new System.Drawing.Size(231, 28);
            this.tlpWeatherStation.TabIndex = 83;
            //
            //frostInfoPictureBox
            //
            this.frostInfoPictureBox.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.frostInfoPictureBox.Image = global::obvoVan.Properties.Resources.BlueInfo;
            this.frostInfoPictureBox.Location = new System.Drawing.Point(212, 6);
            this.frostInfoPictureBox.Name = "frostInfoPictureBox";
            this.frostInfoPictureBox.Size = new System.Drawing.Size(16, 16);
            this.frostInfoPictureBox.TabIndex = 68;
            this.frostInfoPictureBox.TabStop = false;
            //
            //lblWeatherStation
            //
            this.lblWeatherStation.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblWeatherStation.AutoSize = true;
            this.lblWeatherStation.Location = new System.Drawing.Point(156, 7);
            this.lblWeatherStation.Name = "lblWeatherStation";
            this.lblWeatherStation.Size = new System.Drawing.Size(50, 13);
            this.lblWeatherStation.TabIndex = 69;
            this.lblWeatherStation.Text = "<station>";
            this.lblWeatherStation.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            //uscEvaluationClimate
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpMain);
            this.MinimumSize = new System.Drawing.Size(50, 0);
            this.Name = "uscEvaluationClimate";
            this.Size = new System.Drawing.Size(237, 47);
            this.grpMain.ResumeLayout(false);
            this.grpMain.PerformLayout();
            this.tlpWeatherStation.ResumeLayout(false);
            this.tlpWeatherStation.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.frostInfoPictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

    }
}
