namespace peldeNia
{
    partial class uscMissionCriticalAircraft
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        internal System.Windows.Forms.ComboBox Aircraft
        {
            get
            {
                return this.cboMissionAircraft;
            }
        }
        internal System.Windows.Forms.Control AircraftLoadPanel
        {
            get
            {
                return this.tlpAircraftLoad;
            }
        }
        internal System.Windows.Forms.TextBox AircraftLoad
        {
            get
            {
                return this.txtLoad;
            }
        }
       
        internal System.Windows.Forms.Label AircraftLoadUnits
        {
            get
            {
                return this.lblLoadUnits;
            }
        }
        internal System.Windows.Forms.Control AircraftACNPanel
        {
            get
            {
                return this.tlpAircraftACN;
            }
        }
        internal System.Windows.Forms.TextBox ACN 
        {
            get
            {
                return this.txtACN;
            }
        }
        internal System.Windows.Forms.CheckBox UseAircraft
        {
            get
            {
                return this.chkUseMissionCritical;
            }
        }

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.chkUseMissionCritical = new System.Windows.Forms.CheckBox();
            this.tlpAircraftLoad = new System.Windows.Forms.TableLayoutPanel();
            this.cboMissionAircraft = new System.Windows.Forms.ComboBox();
            this.lblLoadUnits = new System.Windows.Forms.Label();
            this.txtLoad = new System.Windows.Forms.TextBox();
            this.tlpAircraftACN = new System.Windows.Forms.TableLayoutPanel();
            this.lblACN = new System.Windows.Forms.Label();
            this.txtACN = new System.Windows.Forms.TextBox();
            this.tlpMain.SuspendLayout();
            this.tlpAircraftLoad.SuspendLayout();
            this.tlpAircraftACN.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpMain
            // 
            this.tlpMain.AutoSize = true;
            this.tlpMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpMain.ColumnCount = 1;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.chkUseMissionCritical, 0, 0);
            this.tlpMain.Controls.Add(this.tlpAircraftLoad, 0, 1);
            this.tlpMain.Controls.Add(this.tlpAircraftACN, 0, 2);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Margin = new System.Windows.Forms.Padding(0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 3;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.Size = new System.Drawing.Size(198, 80);
            this.tlpMain.TabIndex = 0;
            // 
            // chkUseMissionCritical
            // 
            this.chkUseMissionCritical.AutoSize = true;
            this.chkUseMissionCritical.Location = new System.Drawing.Point(2, 2);
            this.chkUseMissionCritical.Margin = new System.Windows.Forms.Padding(2);
            this.chkUseMissionCritical.Name = "chkUseMissionCritical";
            this.chkUseMissionCritical.Size = new System.Drawing.Size(190, 17);
            this.chkUseMissionCritical.TabIndex = 5;
            this.chkUseMissionCritical.Text = "Use mission critical aircraft for ACN";
            this.chkUseMissionCritical.UseVisualStyleBackColor = true;
            // 
            // tlpAircraftLoad
            // 
            this.tlpAircraftLoad.AutoSize = true;
            this.tlpAircraftLoad.ColumnCount = 3;
            this.tlpAircraftLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAircraftLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize));
            this.tlpAircraftLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize));
            this.tlpAircraftLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpAircraftLoad.Controls.Add(this.cboMissionAircraft, 0, 0);
            this.tlpAircraftLoad.Controls.Add(this.lblLoadUnits, 2, 0);
            this.tlpAircraftLoad.Controls.Add(this.txtLoad, 1, 0);
            this.tlpAircraftLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpAircraftLoad.Location = new System.Drawing.Point(0, 21);
            this.tlpAircraftLoad.Margin = new System.Windows.Forms.Padding(0);
            this.tlpAircraftLoad.Name = "tlpAircraftLoad";
            this.tlpAircraftLoad.RowCount = 1;
            this.tlpAircraftLoad.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAircraftLoad.Size = new System.Drawing.Size(198, 27);
            this.tlpAircraftLoad.TabIndex = 8;
            // 
            // cboMissionAircraft
            // 
            this.cboMissionAircraft.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cboMissionAircraft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboMissionAircraft.DropDownWidth = 250;
            this.cboMissionAircraft.FormattingEnabled = true;
            this.cboMissionAircraft.Location = new System.Drawing.Point(3, 3);
            this.cboMissionAircraft.Name = "cboMissionAircraft";
            this.cboMissionAircraft.Size = new System.Drawing.Size(102, 21);
            this.cboMissionAircraft.TabIndex = 7;
            // 
            // lblLoadUnits
            // 
            this.lblLoadUnits.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblLoadUnits.AutoSize = true;
            this.lblLoadUnits.Location = new System.Drawing.Point(182, 7);
            this.lblLoadUnits.Name = "lblLoadUnits";
            this.lblLoadUnits.Size = new System.Drawing.Size(13, 13);
            this.lblLoadUnits.TabIndex = 10;
            this.lblLoadUnits.Text = "()";
            // 
            // txtLoad
            // 
            this.txtLoad.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.txtLoad.Location = new System.Drawing.Point(111, 3);
            this.txtLoad.Name = "txtLoad";
            this.txtLoad.Size = new System.Drawing.Size(65, 20);
            this.txtLoad.TabIndex = 12;
            this.txtLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // tlpAircraftACN
            // 
            this.tlpAircraftACN.AutoSize = true;
            this.tlpAircraftACN.ColumnCount = 2;
            this.tlpAircraftACN.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize));
            this.tlpAircraftACN.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize));
            this.tlpAircraftACN.Controls.Add(this.lblACN, 0, 0);
            this.tlpAircraftACN.Controls.Add(this.txtACN, 1, 0);
            this.tlpAircraftACN.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpAircraftACN.Location = new System.Drawing.Point(3, 51);
            this.tlpAircraftACN.Name = "tlpAircraftACN";
            this.tlpAircraftACN.RowCount = 1;
            this.tlpAircraftACN.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAircraftACN.Size = new System.Drawing.Size(192, 26);
            this.tlpAircraftACN.TabIndex = 9;
            // 
            // lblACN
            // 
            this.lblACN.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblACN.AutoSize = true;
            this.lblACN.Location = new System.Drawing.Point(3, 6);
            this.lblACN.Name = "lblACN";
            this.lblACN.Size = new System.Drawing.Size(98, 13);
            this.lblACN.TabIndex = 12;
            this.lblACN.Text = "ACN for calculation";
            // 
            // txtACN
            // 
            this.txtACN.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.txtACN.Location = new System.Drawing.Point(107, 3);
            this.txtACN.Name = "txtACN";
            this.txtACN.ReadOnly = true;
            this.txtACN.Size = new System.Drawing.Size(58, 20);
            this.txtACN.TabIndex = 10;
            this.txtACN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // uscMissionCriticalAircraft
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.tlpMain);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "uscMissionCriticalAircraft";
            this.Size = new System.Drawing.Size(198, 80);
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.tlpAircraftLoad.ResumeLayout(false);
            this.tlpAircraftLoad.PerformLayout();
            this.tlpAircraftACN.ResumeLayout(false);
            this.tlpAircraftACN.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.CheckBox chkUseMissionCritical;
        private System.Windows.Forms.ComboBox cboMissionAircraft;
        private System.Windows.Forms.TableLayoutPanel tlpAircraftLoad;
        private System.Windows.Forms.Label lblLoadUnits;
        private System.Windows.Forms.TableLayoutPanel tlpAircraftACN;
        private System.Windows.Forms.Label lblACN;
        private System.Windows.Forms.TextBox txtACN;
        private System.Windows.Forms.TextBox txtLoad;
    }
}
