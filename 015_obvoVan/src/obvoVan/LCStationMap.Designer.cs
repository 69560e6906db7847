namespace obvoVan
{
    partial class LCStationMap
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.c1SplitAll = new C1.Win.C1SplitContainer.C1SplitContainer();
            this.c1panelMap = new C1.Win.C1SplitContainer.C1SplitterPanel();
            this.tlpMapAndControls = new System.Windows.Forms.TableLayoutPanel();
            this.flpMapControls = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdZoomOut = new System.Windows.Forms.Button();
            this.cmdZoomIn = new System.Windows.Forms.Button();
            this.lblMouseExplanation = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.c1panelControls = new C1.Win.C1SplitContainer.C1SplitterPanel();
            this.tlpAdjust = new System.Windows.Forms.TableLayoutPanel();
            this.lstNearbyStations = new System.Windows.Forms.ListBox();
            this.gbCities = new System.Windows.Forms.GroupBox();
            this.optAllCities = new System.Windows.Forms.RadioButton();
            this.optMajorCities = new System.Windows.Forms.RadioButton();
            this.optNoCities = new System.Windows.Forms.RadioButton();
            this.gbLong = new System.Windows.Forms.GroupBox();
            this.nudLong = new System.Windows.Forms.NumericUpDown();
            this.gbLayers = new System.Windows.Forms.GroupBox();
            this.chkRoads = new System.Windows.Forms.CheckBox();
            this.chkRivers = new System.Windows.Forms.CheckBox();
            this.chkStates = new System.Windows.Forms.CheckBox();
            this.gbLatitude = new System.Windows.Forms.GroupBox();
            this.nudLat = new System.Windows.Forms.NumericUpDown();
            this.lblStationsNear = new System.Windows.Forms.Label();
            this.cmdShowStations = new System.Windows.Forms.Button();
            this.lblNearby = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.c1SplitAll)).BeginInit();
            this.c1SplitAll.SuspendLayout();
            this.c1panelMap.SuspendLayout();
            this.tlpMapAndControls.SuspendLayout();
            this.flpMapControls.SuspendLayout();
            this.c1panelControls.SuspendLayout();
            this.tlpAdjust.SuspendLayout();
            this.gbCities.SuspendLayout();
            this.gbLong.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudLong)).BeginInit();
            this.gbLayers.SuspendLayout();
            this.gbLatitude.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudLat)).BeginInit();
            this.SuspendLayout();
            // 
            // c1SplitAll
            // 
            this.c1SplitAll.AutoSizeElement = C1.Framework.AutoSizeElement.Width;
            this.c1SplitAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.c1SplitAll.Location = new System.Drawing.Point(0, 0);
            this.c1SplitAll.Name = "c1SplitAll";
            this.c1SplitAll.Panels.Add(this.c1panelMap);
            this.c1SplitAll.Panels.Add(this.c1panelControls);
            this.c1SplitAll.Size = new System.Drawing.Size(708, 463);
            this.c1SplitAll.TabIndex = 0;
            this.c1SplitAll.UseParentVisualStyle = false;
            // 
            // c1panelMap
            // 
            this.c1panelMap.Controls.Add(this.tlpMapAndControls);
            this.c1panelMap.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left;
            this.c1panelMap.Location = new System.Drawing.Point(0, 0);
            this.c1panelMap.Name = "c1panelMap";
            this.c1panelMap.Size = new System.Drawing.Size(468, 463);
            this.c1panelMap.SizeRatio = 66.477D;
            this.c1panelMap.TabIndex = 0;
            this.c1panelMap.Width = 468;
            // 
            // tlpMapAndControls
            // 
            this.tlpMapAndControls.ColumnCount = 1;
            this.tlpMapAndControls.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMapAndControls.Controls.Add(this.flpMapControls, 0, 1);
            this.tlpMapAndControls.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMapAndControls.Location = new System.Drawing.Point(0, 0);
            this.tlpMapAndControls.Name = "tlpMapAndControls";
            this.tlpMapAndControls.RowCount = 2;
            this.tlpMapAndControls.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMapAndControls.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMapAndControls.Size = new System.Drawing.Size(468, 463);
            this.tlpMapAndControls.TabIndex = 0;
            // 
            // flpMapControls
            // 
            this.flpMapControls.Controls.Add(this.cmdZoomOut);
            this.flpMapControls.Controls.Add(this.cmdZoomIn);
            this.flpMapControls.Controls.Add(this.lblMouseExplanation);
            this.flpMapControls.Controls.Add(this.Label1);
            this.flpMapControls.Location = new System.Drawing.Point(3, 429);
            this.flpMapControls.Name = "flpMapControls";
            this.flpMapControls.Size = new System.Drawing.Size(462, 31);
            this.flpMapControls.TabIndex = 0;
            // 
            // cmdZoomOut
            // 
            this.cmdZoomOut.Image = global::obvoVan.Properties.Resources.icons8_zoom_out_16;
            this.cmdZoomOut.Location = new System.Drawing.Point(3, 3);
            this.cmdZoomOut.Name = "cmdZoomOut";
            this.cmdZoomOut.Size = new System.Drawing.Size(30, 25);
            this.cmdZoomOut.TabIndex = 0;
            this.cmdZoomOut.UseVisualStyleBackColor = true;
            this.cmdZoomOut.Click += new System.EventHandler(this.cmdZoomOut_Click);
            // 
            // cmdZoomIn
            // 
            this.cmdZoomIn.Image = global::obvoVan.Properties.Resources.icons8_zoom_in_16;
            this.cmdZoomIn.Location = new System.Drawing.Point(39, 3);
            this.cmdZoomIn.Name = "cmdZoomIn";
            this.cmdZoomIn.Size = new System.Drawing.Size(28, 25);
            this.cmdZoomIn.TabIndex = 1;
            this.cmdZoomIn.UseVisualStyleBackColor = true;
            this.cmdZoomIn.Click += new System.EventHandler(this.cmdZoomIn_Click);
            // 
            // lblMouseExplanation
            // 
            this.lblMouseExplanation.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblMouseExplanation.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMouseExplanation.Location = new System.Drawing.Point(73, 3);
            this.lblMouseExplanation.Name = "lblMouseExplanation";
            this.lblMouseExplanation.Size = new System.Drawing.Size(111, 24);
            this.lblMouseExplanation.TabIndex = 133;
            this.lblMouseExplanation.Text = "Scroll wheel: zoom    Right click drag: pan";
            // 
            // Label1
            // 
            this.Label1.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.Label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label1.Location = new System.Drawing.Point(190, 3);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(138, 24);
            this.Label1.TabIndex = 134;
            this.Label1.Text = "Left click drag: zoom area\r\nLeft click: show nearby stations";
            // 
            // c1panelControls
            // 
            this.c1panelControls.Collapsible = true;
            this.c1panelControls.Controls.Add(this.tlpAdjust);
            this.c1panelControls.Height = 463;
            this.c1panelControls.Location = new System.Drawing.Point(472, 0);
            this.c1panelControls.Name = "c1panelControls";
            this.c1panelControls.Size = new System.Drawing.Size(236, 463);
            this.c1panelControls.SizeRatio = 20D;
            this.c1panelControls.TabIndex = 1;
            this.c1panelControls.Width = 236;
            // 
            // tlpAdjust
            // 
            this.tlpAdjust.ColumnCount = 2;
            this.tlpAdjust.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpAdjust.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpAdjust.Controls.Add(this.lstNearbyStations, 0, 5);
            this.tlpAdjust.Controls.Add(this.gbCities, 1, 0);
            this.tlpAdjust.Controls.Add(this.gbLong, 1, 2);
            this.tlpAdjust.Controls.Add(this.gbLayers, 0, 0);
            this.tlpAdjust.Controls.Add(this.gbLatitude, 0, 2);
            this.tlpAdjust.Controls.Add(this.lblStationsNear, 0, 1);
            this.tlpAdjust.Controls.Add(this.cmdShowStations, 0, 3);
            this.tlpAdjust.Controls.Add(this.lblNearby, 0, 4);
            this.tlpAdjust.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpAdjust.Location = new System.Drawing.Point(0, 0);
            this.tlpAdjust.Name = "tlpAdjust";
            this.tlpAdjust.RowCount = 6;
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAdjust.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAdjust.Size = new System.Drawing.Size(236, 463);
            this.tlpAdjust.TabIndex = 0;
            // 
            // lstNearbyStations
            // 
            this.tlpAdjust.SetColumnSpan(this.lstNearbyStations, 2);
            this.lstNearbyStations.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lstNearbyStations.FormattingEnabled = true;
            this.lstNearbyStations.Location = new System.Drawing.Point(3, 239);
            this.lstNearbyStations.Name = "lstNearbyStations";
            this.lstNearbyStations.Size = new System.Drawing.Size(230, 221);
            this.lstNearbyStations.TabIndex = 1;
            this.lstNearbyStations.SelectedIndexChanged += new System.EventHandler(this.lstNearbyStations_SelectedIndexChanged);
            // 
            // gbCities
            // 
            this.gbCities.Controls.Add(this.optAllCities);
            this.gbCities.Controls.Add(this.optMajorCities);
            this.gbCities.Controls.Add(this.optNoCities);
            this.gbCities.Location = new System.Drawing.Point(121, 3);
            this.gbCities.Name = "gbCities";
            this.gbCities.Size = new System.Drawing.Size(108, 86);
            this.gbCities.TabIndex = 6;
            this.gbCities.TabStop = false;
            this.gbCities.Text = "Cities";
            // 
            // optAllCities
            // 
            this.optAllCities.AutoSize = true;
            this.optAllCities.Location = new System.Drawing.Point(7, 67);
            this.optAllCities.Name = "optAllCities";
            this.optAllCities.Size = new System.Drawing.Size(36, 17);
            this.optAllCities.TabIndex = 2;
            this.optAllCities.TabStop = true;
            this.optAllCities.Text = "All";
            this.optAllCities.UseVisualStyleBackColor = true;
            // 
            // optMajorCities
            // 
            this.optMajorCities.AutoSize = true;
            this.optMajorCities.Location = new System.Drawing.Point(8, 43);
            this.optMajorCities.Name = "optMajorCities";
            this.optMajorCities.Size = new System.Drawing.Size(51, 17);
            this.optMajorCities.TabIndex = 1;
            this.optMajorCities.TabStop = true;
            this.optMajorCities.Text = "Major";
            this.optMajorCities.UseVisualStyleBackColor = true;
            // 
            // optNoCities
            // 
            this.optNoCities.AutoSize = true;
            this.optNoCities.Location = new System.Drawing.Point(8, 20);
            this.optNoCities.Name = "optNoCities";
            this.optNoCities.Size = new System.Drawing.Size(51, 17);
            this.optNoCities.TabIndex = 0;
            this.optNoCities.TabStop = true;
            this.optNoCities.Text = "None";
            this.optNoCities.UseVisualStyleBackColor = true;
            // 
            // gbLong
            // 
            this.gbLong.Controls.Add(this.nudLong);
            this.gbLong.Location = new System.Drawing.Point(121, 124);
            this.gbLong.Name = "gbLong";
            this.gbLong.Size = new System.Drawing.Size(112, 48);
            this.gbLong.TabIndex = 1;
            this.gbLong.TabStop = false;
            this.gbLong.Text = "Longitude";
            // 
            // nudLong
            // 
            this.nudLong.DecimalPlaces = 6;
            this.nudLong.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.nudLong.Location = new System.Drawing.Point(6, 19);
            this.nudLong.Maximum = new decimal(new int[] {
            180,
            0,
            0,
            0});
            this.nudLong.Minimum = new decimal(new int[] {
            180,
            0,
            0,
            -2147483648});
            this.nudLong.Name = "nudLong";
            this.nudLong.Size = new System.Drawing.Size(102, 20);
            this.nudLong.TabIndex = 7;
            // 
            // gbLayers
            // 
            this.gbLayers.Controls.Add(this.chkRoads);
            this.gbLayers.Controls.Add(this.chkRivers);
            this.gbLayers.Controls.Add(this.chkStates);
            this.gbLayers.Location = new System.Drawing.Point(3, 3);
            this.gbLayers.Name = "gbLayers";
            this.gbLayers.Size = new System.Drawing.Size(108, 88);
            this.gbLayers.TabIndex = 5;
            this.gbLayers.TabStop = false;
            this.gbLayers.Text = "Show";
            // 
            // chkRoads
            // 
            this.chkRoads.AutoSize = true;
            this.chkRoads.Location = new System.Drawing.Point(7, 66);
            this.chkRoads.Name = "chkRoads";
            this.chkRoads.Size = new System.Drawing.Size(57, 17);
            this.chkRoads.TabIndex = 2;
            this.chkRoads.Text = "Roads";
            this.chkRoads.UseVisualStyleBackColor = true;
            this.chkRoads.CheckedChanged += new System.EventHandler(this.layerVisibilityChange);
            // 
            // chkRivers
            // 
            this.chkRivers.AutoSize = true;
            this.chkRivers.Location = new System.Drawing.Point(7, 43);
            this.chkRivers.Name = "chkRivers";
            this.chkRivers.Size = new System.Drawing.Size(56, 17);
            this.chkRivers.TabIndex = 1;
            this.chkRivers.Text = "Rivers";
            this.chkRivers.UseVisualStyleBackColor = true;
            this.chkRivers.CheckedChanged += new System.EventHandler(this.layerVisibilityChange);
            // 
            // chkStates
            // 
            this.chkStates.AutoSize = true;
            this.chkStates.Location = new System.Drawing.Point(8, 18);
            this.chkStates.Name = "chkStates";
            this.chkStates.Size = new System.Drawing.Size(56, 17);
            this.chkStates.TabIndex = 0;
            this.chkStates.Text = "States";
            this.chkStates.UseVisualStyleBackColor = true;
            this.chkStates.CheckedChanged += new System.EventHandler(this.layerVisibilityChange);
            // 
            // gbLatitude
            // 
            this.gbLatitude.Controls.Add(this.nudLat);
            this.gbLatitude.Location = new System.Drawing.Point(3, 124);
            this.gbLatitude.Name = "gbLatitude";
            this.gbLatitude.Size = new System.Drawing.Size(112, 48);
            this.gbLatitude.TabIndex = 0;
            this.gbLatitude.TabStop = false;
            this.gbLatitude.Text = "Latitude";
            // 
            // nudLat
            // 
            this.nudLat.DecimalPlaces = 6;
            this.nudLat.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.nudLat.Location = new System.Drawing.Point(11, 19);
            this.nudLat.Maximum = new decimal(new int[] {
            90,
            0,
            0,
            0});
            this.nudLat.Minimum = new decimal(new int[] {
            90,
            0,
            0,
            -2147483648});
            this.nudLat.Name = "nudLat";
            this.nudLat.Size = new System.Drawing.Size(97, 20);
            this.nudLat.TabIndex = 6;
            // 
            // lblStationsNear
            // 
            this.lblStationsNear.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlpAdjust.SetColumnSpan(this.lblStationsNear, 2);
            this.lblStationsNear.Location = new System.Drawing.Point(3, 94);
            this.lblStationsNear.Name = "lblStationsNear";
            this.lblStationsNear.Size = new System.Drawing.Size(230, 27);
            this.lblStationsNear.TabIndex = 7;
            this.lblStationsNear.Text = "Show Stations Near";
            this.lblStationsNear.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // cmdShowStations
            // 
            this.tlpAdjust.SetColumnSpan(this.cmdShowStations, 2);
            this.cmdShowStations.Location = new System.Drawing.Point(3, 178);
            this.cmdShowStations.Name = "cmdShowStations";
            this.cmdShowStations.Size = new System.Drawing.Size(230, 25);
            this.cmdShowStations.TabIndex = 2;
            this.cmdShowStations.Text = "Show";
            this.cmdShowStations.UseVisualStyleBackColor = true;
            this.cmdShowStations.Click += new System.EventHandler(this.cmdShowStations_Click);
            // 
            // lblNearby
            // 
            this.tlpAdjust.SetColumnSpan(this.lblNearby, 2);
            this.lblNearby.Location = new System.Drawing.Point(3, 206);
            this.lblNearby.Name = "lblNearby";
            this.lblNearby.Size = new System.Drawing.Size(230, 30);
            this.lblNearby.TabIndex = 8;
            this.lblNearby.Text = "Nearby Stations (distance)";
            this.lblNearby.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // LCStationMap
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.c1SplitAll);
            this.Name = "LCStationMap";
            this.Size = new System.Drawing.Size(708, 463);
            ((System.ComponentModel.ISupportInitialize)(this.c1SplitAll)).EndInit();
            this.c1SplitAll.ResumeLayout(false);
            this.c1panelMap.ResumeLayout(false);
            this.tlpMapAndControls.ResumeLayout(false);
            this.flpMapControls.ResumeLayout(false);
            this.c1panelControls.ResumeLayout(false);
            this.tlpAdjust.ResumeLayout(false);
            this.gbCities.ResumeLayout(false);
            this.gbCities.PerformLayout();
            this.gbLong.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.nudLong)).EndInit();
            this.gbLayers.ResumeLayout(false);
            this.gbLayers.PerformLayout();
            this.gbLatitude.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.nudLat)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal C1.Win.C1SplitContainer.C1SplitContainer c1SplitAll;
        internal C1.Win.C1SplitContainer.C1SplitterPanel c1panelMap;
        private C1.Win.C1SplitContainer.C1SplitterPanel c1panelControls;
        private System.Windows.Forms.GroupBox gbLayers;
        private System.Windows.Forms.CheckBox chkRoads;
        private System.Windows.Forms.CheckBox chkRivers;
        private System.Windows.Forms.CheckBox chkStates;
        private System.Windows.Forms.GroupBox gbCities;
        private System.Windows.Forms.RadioButton optAllCities;
        private System.Windows.Forms.RadioButton optMajorCities;
        private System.Windows.Forms.RadioButton optNoCities;
        private System.Windows.Forms.Button cmdShowStations;
        private System.Windows.Forms.GroupBox gbLong;
        private System.Windows.Forms.NumericUpDown nudLong;
        private System.Windows.Forms.GroupBox gbLatitude;
        private System.Windows.Forms.NumericUpDown nudLat;
        private System.Windows.Forms.ListBox lstNearbyStations;
        private System.Windows.Forms.TableLayoutPanel tlpAdjust;
        private System.Windows.Forms.Label lblStationsNear;
        private System.Windows.Forms.Label lblNearby;
        internal System.Windows.Forms.TableLayoutPanel tlpMapAndControls;
        private System.Windows.Forms.FlowLayoutPanel flpMapControls;
        private System.Windows.Forms.Button cmdZoomOut;
        private System.Windows.Forms.Button cmdZoomIn;
        private System.Windows.Forms.Label lblMouseExplanation;
        private System.Windows.Forms.Label Label1;
    }
}
