namespace obvoVan
{
    partial class DrainageDetails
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DrainageDetails));
            this.drainageResultsPanel = new System.Windows.Forms.Panel();
            this.designResultsYearsInRecordEntryLabel = new System.Windows.Forms.Label();
            this.designResultsYearsInRecordLabel = new System.Windows.Forms.Label();
            this.designResultsMaxDailyUnitLabel = new System.Windows.Forms.Label();
            this.designResultsMaxDailyLabel = new System.Windows.Forms.Label();
            this.designResults100YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults100YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults100YearLabel = new System.Windows.Forms.Label();
            this.designResults50YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults50YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults50YearLabel = new System.Windows.Forms.Label();
            this.designResults25YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults25YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults25YearLabel = new System.Windows.Forms.Label();
            this.designResults10YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults10YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults10YearLabel = new System.Windows.Forms.Label();
            this.designResults5YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults5YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults5YearLabel = new System.Windows.Forms.Label();
            this.designResults2YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults2YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults2YearLabel = new System.Windows.Forms.Label();
            this.designResults1YearUnitLabel = new System.Windows.Forms.Label();
            this.designResults1YearEntryLabel = new System.Windows.Forms.Label();
            this.designResults1YearLabel = new System.Windows.Forms.Label();
            this.designResultsStationLabel = new System.Windows.Forms.Label();
            this.designResultsElevationEntryLabel = new System.Windows.Forms.Label();
            this.designResultsStationEntryLabel = new System.Windows.Forms.Label();
            this.designResultsElevationLabel = new System.Windows.Forms.Label();
            this.designResultsStateLabel = new System.Windows.Forms.Label();
            this.designResultsCoordinatesEntryLabel = new System.Windows.Forms.Label();
            this.designResultsStateEntryLabel = new System.Windows.Forms.Label();
            this.designResultsCoordinatesLabel = new System.Windows.Forms.Label();
            this.closeButton = new System.Windows.Forms.Button();
            this.frostResultsPanel = new System.Windows.Forms.Panel();
            this.frostResultsMAFDDEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsMAFDDLabel = new System.Windows.Forms.Label();
            this.frostResultsMATUnitLabel = new System.Windows.Forms.Label();
            this.frostResultsMLFSEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsMLFSLabel = new System.Windows.Forms.Label();
            this.frostResultsStationLabel = new System.Windows.Forms.Label();
            this.frostResultsMATEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsStationEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsMATLabel = new System.Windows.Forms.Label();
            this.frostResultsStateLabel = new System.Windows.Forms.Label();
            this.frostResultsCoordinatesEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsStateEntryLabel = new System.Windows.Forms.Label();
            this.frostResultsCoordinatesLabel = new System.Windows.Forms.Label();
            this.drainageResultsPanel.SuspendLayout();
            this.frostResultsPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // drainageResultsPanel
            // 
            this.drainageResultsPanel.Controls.Add(this.designResultsYearsInRecordEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsYearsInRecordLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsMaxDailyUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsMaxDailyLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults100YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults100YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults100YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults50YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults50YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults50YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults25YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults25YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults25YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults10YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults10YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults10YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults5YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults5YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults5YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults2YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults2YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults2YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults1YearUnitLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults1YearEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResults1YearLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsStationLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsElevationEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsStationEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsElevationLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsStateLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsCoordinatesEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsStateEntryLabel);
            this.drainageResultsPanel.Controls.Add(this.designResultsCoordinatesLabel);
            this.drainageResultsPanel.Location = new System.Drawing.Point(12, 12);
            this.drainageResultsPanel.Name = "drainageResultsPanel";
            this.drainageResultsPanel.Size = new System.Drawing.Size(489, 229);
            this.drainageResultsPanel.TabIndex = 27;
            this.drainageResultsPanel.Visible = false;
            // 
            // designResultsYearsInRecordEntryLabel
            // 
            this.designResultsYearsInRecordEntryLabel.AutoSize = true;
            this.designResultsYearsInRecordEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResultsYearsInRecordEntryLabel.Location = new System.Drawing.Point(240, 88);
            this.designResultsYearsInRecordEntryLabel.Name = "designResultsYearsInRecordEntryLabel";
            this.designResultsYearsInRecordEntryLabel.Size = new System.Drawing.Size(43, 13);
            this.designResultsYearsInRecordEntryLabel.TabIndex = 51;
            this.designResultsYearsInRecordEntryLabel.Text = "YEARS";
            // 
            // designResultsYearsInRecordLabel
            // 
            this.designResultsYearsInRecordLabel.AutoSize = true;
            this.designResultsYearsInRecordLabel.Enabled = false;
            this.designResultsYearsInRecordLabel.Location = new System.Drawing.Point(125, 88);
            this.designResultsYearsInRecordLabel.Name = "designResultsYearsInRecordLabel";
            this.designResultsYearsInRecordLabel.Size = new System.Drawing.Size(109, 13);
            this.designResultsYearsInRecordLabel.TabIndex = 50;
            this.designResultsYearsInRecordLabel.Text = "YEARS IN RECORD:";
            // 
            // designResultsMaxDailyUnitLabel
            // 
            this.designResultsMaxDailyUnitLabel.AutoSize = true;
            this.designResultsMaxDailyUnitLabel.Enabled = false;
            this.designResultsMaxDailyUnitLabel.Location = new System.Drawing.Point(291, 109);
            this.designResultsMaxDailyUnitLabel.Name = "designResultsMaxDailyUnitLabel";
            this.designResultsMaxDailyUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResultsMaxDailyUnitLabel.TabIndex = 49;
            this.designResultsMaxDailyUnitLabel.Text = "(UNIT)";
            // 
            // designResultsMaxDailyLabel
            // 
            this.designResultsMaxDailyLabel.AutoSize = true;
            this.designResultsMaxDailyLabel.Enabled = false;
            this.designResultsMaxDailyLabel.Location = new System.Drawing.Point(61, 109);
            this.designResultsMaxDailyLabel.Name = "designResultsMaxDailyLabel";
            this.designResultsMaxDailyLabel.Size = new System.Drawing.Size(173, 13);
            this.designResultsMaxDailyLabel.TabIndex = 47;
            this.designResultsMaxDailyLabel.Text = "RECORDED MAX DAILY PRECIP:";
            // 
            // designResults100YearUnitLabel
            // 
            this.designResults100YearUnitLabel.AutoSize = true;
            this.designResults100YearUnitLabel.Enabled = false;
            this.designResults100YearUnitLabel.Location = new System.Drawing.Point(363, 181);
            this.designResults100YearUnitLabel.Name = "designResults100YearUnitLabel";
            this.designResults100YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults100YearUnitLabel.TabIndex = 46;
            this.designResults100YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults100YearEntryLabel
            // 
            this.designResults100YearEntryLabel.AutoSize = true;
            this.designResults100YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults100YearEntryLabel.Location = new System.Drawing.Point(306, 181);
            this.designResults100YearEntryLabel.Name = "designResults100YearEntryLabel";
            this.designResults100YearEntryLabel.Size = new System.Drawing.Size(57, 13);
            this.designResults100YearEntryLabel.TabIndex = 45;
            this.designResults100YearEntryLabel.Text = "100-YEAR";
            // 
            // designResults100YearLabel
            // 
            this.designResults100YearLabel.AutoSize = true;
            this.designResults100YearLabel.Enabled = false;
            this.designResults100YearLabel.Location = new System.Drawing.Point(240, 181);
            this.designResults100YearLabel.Name = "designResults100YearLabel";
            this.designResults100YearLabel.Size = new System.Drawing.Size(60, 13);
            this.designResults100YearLabel.TabIndex = 44;
            this.designResults100YearLabel.Text = "100-YEAR:";
            // 
            // designResults50YearUnitLabel
            // 
            this.designResults50YearUnitLabel.AutoSize = true;
            this.designResults50YearUnitLabel.Enabled = false;
            this.designResults50YearUnitLabel.Location = new System.Drawing.Point(363, 160);
            this.designResults50YearUnitLabel.Name = "designResults50YearUnitLabel";
            this.designResults50YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults50YearUnitLabel.TabIndex = 43;
            this.designResults50YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults50YearEntryLabel
            // 
            this.designResults50YearEntryLabel.AutoSize = true;
            this.designResults50YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults50YearEntryLabel.Location = new System.Drawing.Point(306, 160);
            this.designResults50YearEntryLabel.Name = "designResults50YearEntryLabel";
            this.designResults50YearEntryLabel.Size = new System.Drawing.Size(51, 13);
            this.designResults50YearEntryLabel.TabIndex = 42;
            this.designResults50YearEntryLabel.Text = "50-YEAR";
            // 
            // designResults50YearLabel
            // 
            this.designResults50YearLabel.AutoSize = true;
            this.designResults50YearLabel.Enabled = false;
            this.designResults50YearLabel.Location = new System.Drawing.Point(246, 160);
            this.designResults50YearLabel.Name = "designResults50YearLabel";
            this.designResults50YearLabel.Size = new System.Drawing.Size(54, 13);
            this.designResults50YearLabel.TabIndex = 41;
            this.designResults50YearLabel.Text = "50-YEAR:";
            // 
            // designResults25YearUnitLabel
            // 
            this.designResults25YearUnitLabel.AutoSize = true;
            this.designResults25YearUnitLabel.Enabled = false;
            this.designResults25YearUnitLabel.Location = new System.Drawing.Point(363, 139);
            this.designResults25YearUnitLabel.Name = "designResults25YearUnitLabel";
            this.designResults25YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults25YearUnitLabel.TabIndex = 40;
            this.designResults25YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults25YearEntryLabel
            // 
            this.designResults25YearEntryLabel.AutoSize = true;
            this.designResults25YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults25YearEntryLabel.Location = new System.Drawing.Point(306, 139);
            this.designResults25YearEntryLabel.Name = "designResults25YearEntryLabel";
            this.designResults25YearEntryLabel.Size = new System.Drawing.Size(51, 13);
            this.designResults25YearEntryLabel.TabIndex = 39;
            this.designResults25YearEntryLabel.Text = "25-YEAR";
            // 
            // designResults25YearLabel
            // 
            this.designResults25YearLabel.AutoSize = true;
            this.designResults25YearLabel.Enabled = false;
            this.designResults25YearLabel.Location = new System.Drawing.Point(246, 139);
            this.designResults25YearLabel.Name = "designResults25YearLabel";
            this.designResults25YearLabel.Size = new System.Drawing.Size(54, 13);
            this.designResults25YearLabel.TabIndex = 38;
            this.designResults25YearLabel.Text = "25-YEAR:";
            // 
            // designResults10YearUnitLabel
            // 
            this.designResults10YearUnitLabel.AutoSize = true;
            this.designResults10YearUnitLabel.Enabled = false;
            this.designResults10YearUnitLabel.Location = new System.Drawing.Point(190, 202);
            this.designResults10YearUnitLabel.Name = "designResults10YearUnitLabel";
            this.designResults10YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults10YearUnitLabel.TabIndex = 37;
            this.designResults10YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults10YearEntryLabel
            // 
            this.designResults10YearEntryLabel.AutoSize = true;
            this.designResults10YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults10YearEntryLabel.Location = new System.Drawing.Point(139, 202);
            this.designResults10YearEntryLabel.Name = "designResults10YearEntryLabel";
            this.designResults10YearEntryLabel.Size = new System.Drawing.Size(51, 13);
            this.designResults10YearEntryLabel.TabIndex = 36;
            this.designResults10YearEntryLabel.Text = "10-YEAR";
            // 
            // designResults10YearLabel
            // 
            this.designResults10YearLabel.AutoSize = true;
            this.designResults10YearLabel.Enabled = false;
            this.designResults10YearLabel.Location = new System.Drawing.Point(79, 202);
            this.designResults10YearLabel.Name = "designResults10YearLabel";
            this.designResults10YearLabel.Size = new System.Drawing.Size(54, 13);
            this.designResults10YearLabel.TabIndex = 35;
            this.designResults10YearLabel.Text = "10-YEAR:";
            // 
            // designResults5YearUnitLabel
            // 
            this.designResults5YearUnitLabel.AutoSize = true;
            this.designResults5YearUnitLabel.Enabled = false;
            this.designResults5YearUnitLabel.Location = new System.Drawing.Point(190, 181);
            this.designResults5YearUnitLabel.Name = "designResults5YearUnitLabel";
            this.designResults5YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults5YearUnitLabel.TabIndex = 34;
            this.designResults5YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults5YearEntryLabel
            // 
            this.designResults5YearEntryLabel.AutoSize = true;
            this.designResults5YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults5YearEntryLabel.Location = new System.Drawing.Point(139, 181);
            this.designResults5YearEntryLabel.Name = "designResults5YearEntryLabel";
            this.designResults5YearEntryLabel.Size = new System.Drawing.Size(45, 13);
            this.designResults5YearEntryLabel.TabIndex = 33;
            this.designResults5YearEntryLabel.Text = "5-YEAR";
            // 
            // designResults5YearLabel
            // 
            this.designResults5YearLabel.AutoSize = true;
            this.designResults5YearLabel.Enabled = false;
            this.designResults5YearLabel.Location = new System.Drawing.Point(85, 181);
            this.designResults5YearLabel.Name = "designResults5YearLabel";
            this.designResults5YearLabel.Size = new System.Drawing.Size(48, 13);
            this.designResults5YearLabel.TabIndex = 32;
            this.designResults5YearLabel.Text = "5-YEAR:";
            // 
            // designResults2YearUnitLabel
            // 
            this.designResults2YearUnitLabel.AutoSize = true;
            this.designResults2YearUnitLabel.Enabled = false;
            this.designResults2YearUnitLabel.Location = new System.Drawing.Point(190, 160);
            this.designResults2YearUnitLabel.Name = "designResults2YearUnitLabel";
            this.designResults2YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults2YearUnitLabel.TabIndex = 31;
            this.designResults2YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults2YearEntryLabel
            // 
            this.designResults2YearEntryLabel.AutoSize = true;
            this.designResults2YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults2YearEntryLabel.Location = new System.Drawing.Point(139, 160);
            this.designResults2YearEntryLabel.Name = "designResults2YearEntryLabel";
            this.designResults2YearEntryLabel.Size = new System.Drawing.Size(51, 13);
            this.designResults2YearEntryLabel.TabIndex = 30;
            this.designResults2YearEntryLabel.Text = "2-YEAR";
            // 
            // designResults2YearLabel
            // 
            this.designResults2YearLabel.AutoSize = true;
            this.designResults2YearLabel.Enabled = false;
            this.designResults2YearLabel.Location = new System.Drawing.Point(85, 160);
            this.designResults2YearLabel.Name = "designResults2YearLabel";
            this.designResults2YearLabel.Size = new System.Drawing.Size(48, 13);
            this.designResults2YearLabel.TabIndex = 29;
            this.designResults2YearLabel.Text = "2-YEAR:";
            // 
            // designResults1YearUnitLabel
            // 
            this.designResults1YearUnitLabel.AutoSize = true;
            this.designResults1YearUnitLabel.Enabled = false;
            this.designResults1YearUnitLabel.Location = new System.Drawing.Point(190, 139);
            this.designResults1YearUnitLabel.Name = "designResults1YearUnitLabel";
            this.designResults1YearUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.designResults1YearUnitLabel.TabIndex = 28;
            this.designResults1YearUnitLabel.Text = "(UNIT)";
            // 
            // designResults1YearEntryLabel
            // 
            this.designResults1YearEntryLabel.AutoSize = true;
            this.designResults1YearEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResults1YearEntryLabel.Location = new System.Drawing.Point(139, 139);
            this.designResults1YearEntryLabel.Name = "designResults1YearEntryLabel";
            this.designResults1YearEntryLabel.Size = new System.Drawing.Size(45, 13);
            this.designResults1YearEntryLabel.TabIndex = 27;
            this.designResults1YearEntryLabel.Text = "1-YEAR";
            // 
            // designResults1YearLabel
            // 
            this.designResults1YearLabel.AutoSize = true;
            this.designResults1YearLabel.Enabled = false;
            this.designResults1YearLabel.Location = new System.Drawing.Point(85, 139);
            this.designResults1YearLabel.Name = "designResults1YearLabel";
            this.designResults1YearLabel.Size = new System.Drawing.Size(48, 13);
            this.designResults1YearLabel.TabIndex = 26;
            this.designResults1YearLabel.Text = "1-YEAR:";
            // 
            // designResultsStationLabel
            // 
            this.designResultsStationLabel.AutoSize = true;
            this.designResultsStationLabel.Enabled = false;
            this.designResultsStationLabel.Location = new System.Drawing.Point(177, 5);
            this.designResultsStationLabel.Name = "designResultsStationLabel";
            this.designResultsStationLabel.Size = new System.Drawing.Size(57, 13);
            this.designResultsStationLabel.TabIndex = 18;
            this.designResultsStationLabel.Text = "STATION:";
            // 
            // designResultsElevationEntryLabel
            // 
            this.designResultsElevationEntryLabel.AutoSize = true;
            this.designResultsElevationEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResultsElevationEntryLabel.Location = new System.Drawing.Point(240, 68);
            this.designResultsElevationEntryLabel.Name = "designResultsElevationEntryLabel";
            this.designResultsElevationEntryLabel.Size = new System.Drawing.Size(67, 13);
            this.designResultsElevationEntryLabel.TabIndex = 25;
            this.designResultsElevationEntryLabel.Text = "ELEVATION";
            // 
            // designResultsStationEntryLabel
            // 
            this.designResultsStationEntryLabel.AutoSize = true;
            this.designResultsStationEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResultsStationEntryLabel.Location = new System.Drawing.Point(240, 5);
            this.designResultsStationEntryLabel.Name = "designResultsStationEntryLabel";
            this.designResultsStationEntryLabel.Size = new System.Drawing.Size(54, 13);
            this.designResultsStationEntryLabel.TabIndex = 19;
            this.designResultsStationEntryLabel.Text = "STATION";
            // 
            // designResultsElevationLabel
            // 
            this.designResultsElevationLabel.AutoSize = true;
            this.designResultsElevationLabel.Enabled = false;
            this.designResultsElevationLabel.Location = new System.Drawing.Point(164, 68);
            this.designResultsElevationLabel.Name = "designResultsElevationLabel";
            this.designResultsElevationLabel.Size = new System.Drawing.Size(70, 13);
            this.designResultsElevationLabel.TabIndex = 24;
            this.designResultsElevationLabel.Text = "ELEVATION:";
            // 
            // designResultsStateLabel
            // 
            this.designResultsStateLabel.AutoSize = true;
            this.designResultsStateLabel.Enabled = false;
            this.designResultsStateLabel.Location = new System.Drawing.Point(131, 26);
            this.designResultsStateLabel.Name = "designResultsStateLabel";
            this.designResultsStateLabel.Size = new System.Drawing.Size(103, 13);
            this.designResultsStateLabel.TabIndex = 20;
            this.designResultsStateLabel.Text = "STATE/COUNTRY:";
            // 
            // designResultsCoordinatesEntryLabel
            // 
            this.designResultsCoordinatesEntryLabel.AutoSize = true;
            this.designResultsCoordinatesEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResultsCoordinatesEntryLabel.Location = new System.Drawing.Point(240, 47);
            this.designResultsCoordinatesEntryLabel.Name = "designResultsCoordinatesEntryLabel";
            this.designResultsCoordinatesEntryLabel.Size = new System.Drawing.Size(91, 13);
            this.designResultsCoordinatesEntryLabel.TabIndex = 23;
            this.designResultsCoordinatesEntryLabel.Text = "(COORDINATES)";
            // 
            // designResultsStateEntryLabel
            // 
            this.designResultsStateEntryLabel.AutoSize = true;
            this.designResultsStateEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designResultsStateEntryLabel.Location = new System.Drawing.Point(240, 26);
            this.designResultsStateEntryLabel.Name = "designResultsStateEntryLabel";
            this.designResultsStateEntryLabel.Size = new System.Drawing.Size(42, 13);
            this.designResultsStateEntryLabel.TabIndex = 21;
            this.designResultsStateEntryLabel.Text = "STATE";
            // 
            // designResultsCoordinatesLabel
            // 
            this.designResultsCoordinatesLabel.AutoSize = true;
            this.designResultsCoordinatesLabel.Enabled = false;
            this.designResultsCoordinatesLabel.Location = new System.Drawing.Point(146, 47);
            this.designResultsCoordinatesLabel.Name = "designResultsCoordinatesLabel";
            this.designResultsCoordinatesLabel.Size = new System.Drawing.Size(88, 13);
            this.designResultsCoordinatesLabel.TabIndex = 22;
            this.designResultsCoordinatesLabel.Text = "COORDINATES:";
            // 
            // closeButton
            // 
            this.closeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.closeButton.Location = new System.Drawing.Point(412, 247);
            this.closeButton.Name = "closeButton";
            this.closeButton.Size = new System.Drawing.Size(75, 23);
            this.closeButton.TabIndex = 29;
            this.closeButton.Text = "&Close";
            this.closeButton.UseVisualStyleBackColor = true;
            this.closeButton.Click += new System.EventHandler(this.closeButton_Click);
            // 
            // frostResultsPanel
            // 
            this.frostResultsPanel.Controls.Add(this.frostResultsMAFDDEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMAFDDLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMATUnitLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMLFSEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMLFSLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsStationLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMATEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsStationEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsMATLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsStateLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsCoordinatesEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsStateEntryLabel);
            this.frostResultsPanel.Controls.Add(this.frostResultsCoordinatesLabel);
            this.frostResultsPanel.Location = new System.Drawing.Point(12, 37);
            this.frostResultsPanel.Name = "frostResultsPanel";
            this.frostResultsPanel.Size = new System.Drawing.Size(489, 148);
            this.frostResultsPanel.TabIndex = 52;
            this.frostResultsPanel.Visible = false;
            // 
            // frostResultsMAFDDEntryLabel
            // 
            this.frostResultsMAFDDEntryLabel.AutoSize = true;
            this.frostResultsMAFDDEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsMAFDDEntryLabel.Location = new System.Drawing.Point(376, 88);
            this.frostResultsMAFDDEntryLabel.Name = "frostResultsMAFDDEntryLabel";
            this.frostResultsMAFDDEntryLabel.Size = new System.Drawing.Size(43, 13);
            this.frostResultsMAFDDEntryLabel.TabIndex = 51;
            this.frostResultsMAFDDEntryLabel.Text = "YEARS";
            // 
            // frostResultsMAFDDLabel
            // 
            this.frostResultsMAFDDLabel.AutoSize = true;
            this.frostResultsMAFDDLabel.Enabled = false;
            this.frostResultsMAFDDLabel.Location = new System.Drawing.Point(246, 88);
            this.frostResultsMAFDDLabel.Name = "frostResultsMAFDDLabel";
            this.frostResultsMAFDDLabel.Size = new System.Drawing.Size(121, 13);
            this.frostResultsMAFDDLabel.TabIndex = 50;
            this.frostResultsMAFDDLabel.Text = "AIR FREEZING INDEX:";
            // 
            // frostResultsMATUnitLabel
            // 
            this.frostResultsMATUnitLabel.AutoSize = true;
            this.frostResultsMATUnitLabel.Enabled = false;
            this.frostResultsMATUnitLabel.Location = new System.Drawing.Point(414, 67);
            this.frostResultsMATUnitLabel.Name = "frostResultsMATUnitLabel";
            this.frostResultsMATUnitLabel.Size = new System.Drawing.Size(39, 13);
            this.frostResultsMATUnitLabel.TabIndex = 49;
            this.frostResultsMATUnitLabel.Text = "(UNIT)";
            // 
            // frostResultsMLFSEntryLabel
            // 
            this.frostResultsMLFSEntryLabel.AutoSize = true;
            this.frostResultsMLFSEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsMLFSEntryLabel.Location = new System.Drawing.Point(376, 109);
            this.frostResultsMLFSEntryLabel.Name = "frostResultsMLFSEntryLabel";
            this.frostResultsMLFSEntryLabel.Size = new System.Drawing.Size(35, 13);
            this.frostResultsMLFSEntryLabel.TabIndex = 48;
            this.frostResultsMLFSEntryLabel.Text = "MLFS";
            // 
            // frostResultsMLFSLabel
            // 
            this.frostResultsMLFSLabel.AutoSize = true;
            this.frostResultsMLFSLabel.Enabled = false;
            this.frostResultsMLFSLabel.Location = new System.Drawing.Point(210, 109);
            this.frostResultsMLFSLabel.Name = "frostResultsMLFSLabel";
            this.frostResultsMLFSLabel.Size = new System.Drawing.Size(157, 13);
            this.frostResultsMLFSLabel.TabIndex = 47;
            this.frostResultsMLFSLabel.Text = "LENGTH OF FROST SEASON:";
            // 
            // frostResultsStationLabel
            // 
            this.frostResultsStationLabel.AutoSize = true;
            this.frostResultsStationLabel.Enabled = false;
            this.frostResultsStationLabel.Location = new System.Drawing.Point(313, 6);
            this.frostResultsStationLabel.Name = "frostResultsStationLabel";
            this.frostResultsStationLabel.Size = new System.Drawing.Size(57, 13);
            this.frostResultsStationLabel.TabIndex = 18;
            this.frostResultsStationLabel.Text = "STATION:";
            // 
            // frostResultsMATEntryLabel
            // 
            this.frostResultsMATEntryLabel.AutoSize = true;
            this.frostResultsMATEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsMATEntryLabel.Location = new System.Drawing.Point(376, 67);
            this.frostResultsMATEntryLabel.Name = "frostResultsMATEntryLabel";
            this.frostResultsMATEntryLabel.Size = new System.Drawing.Size(30, 13);
            this.frostResultsMATEntryLabel.TabIndex = 25;
            this.frostResultsMATEntryLabel.Text = "MAT";
            // 
            // frostResultsStationEntryLabel
            // 
            this.frostResultsStationEntryLabel.AutoSize = true;
            this.frostResultsStationEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsStationEntryLabel.Location = new System.Drawing.Point(376, 6);
            this.frostResultsStationEntryLabel.Name = "frostResultsStationEntryLabel";
            this.frostResultsStationEntryLabel.Size = new System.Drawing.Size(54, 13);
            this.frostResultsStationEntryLabel.TabIndex = 19;
            this.frostResultsStationEntryLabel.Text = "STATION";
            // 
            // frostResultsMATLabel
            // 
            this.frostResultsMATLabel.AutoSize = true;
            this.frostResultsMATLabel.Enabled = false;
            this.frostResultsMATLabel.Location = new System.Drawing.Point(197, 67);
            this.frostResultsMATLabel.Name = "frostResultsMATLabel";
            this.frostResultsMATLabel.Size = new System.Drawing.Size(173, 13);
            this.frostResultsMATLabel.TabIndex = 24;
            this.frostResultsMATLabel.Text = "MEAN ANNUAL TEMPERATURE:";
            // 
            // frostResultsStateLabel
            // 
            this.frostResultsStateLabel.AutoSize = true;
            this.frostResultsStateLabel.Enabled = false;
            this.frostResultsStateLabel.Location = new System.Drawing.Point(267, 26);
            this.frostResultsStateLabel.Name = "frostResultsStateLabel";
            this.frostResultsStateLabel.Size = new System.Drawing.Size(103, 13);
            this.frostResultsStateLabel.TabIndex = 20;
            this.frostResultsStateLabel.Text = "STATE/COUNTRY:";
            // 
            // frostResultsCoordinatesEntryLabel
            // 
            this.frostResultsCoordinatesEntryLabel.AutoSize = true;
            this.frostResultsCoordinatesEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsCoordinatesEntryLabel.Location = new System.Drawing.Point(376, 46);
            this.frostResultsCoordinatesEntryLabel.Name = "frostResultsCoordinatesEntryLabel";
            this.frostResultsCoordinatesEntryLabel.Size = new System.Drawing.Size(91, 13);
            this.frostResultsCoordinatesEntryLabel.TabIndex = 23;
            this.frostResultsCoordinatesEntryLabel.Text = "(COORDINATES)";
            // 
            // frostResultsStateEntryLabel
            // 
            this.frostResultsStateEntryLabel.AutoSize = true;
            this.frostResultsStateEntryLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.frostResultsStateEntryLabel.Location = new System.Drawing.Point(376, 26);
            this.frostResultsStateEntryLabel.Name = "frostResultsStateEntryLabel";
            this.frostResultsStateEntryLabel.Size = new System.Drawing.Size(42, 13);
            this.frostResultsStateEntryLabel.TabIndex = 21;
            this.frostResultsStateEntryLabel.Text = "STATE";
            // 
            // frostResultsCoordinatesLabel
            // 
            this.frostResultsCoordinatesLabel.AutoSize = true;
            this.frostResultsCoordinatesLabel.Enabled = false;
            this.frostResultsCoordinatesLabel.Location = new System.Drawing.Point(282, 46);
            this.frostResultsCoordinatesLabel.Name = "frostResultsCoordinatesLabel";
            this.frostResultsCoordinatesLabel.Size = new System.Drawing.Size(88, 13);
            this.frostResultsCoordinatesLabel.TabIndex = 22;
            this.frostResultsCoordinatesLabel.Text = "COORDINATES:";
            // 
            // DrainageDetails
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(513, 279);
            this.Controls.Add(this.frostResultsPanel);
            this.Controls.Add(this.closeButton);
            this.Controls.Add(this.drainageResultsPanel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "DrainageDetails";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Drainage Details";
            this.drainageResultsPanel.ResumeLayout(false);
            this.drainageResultsPanel.PerformLayout();
            this.frostResultsPanel.ResumeLayout(false);
            this.frostResultsPanel.PerformLayout();
            this.ResumeLayout(false);

        }
        
        #endregion

        private System.Windows.Forms.Panel drainageResultsPanel;
        private System.Windows.Forms.Label designResultsYearsInRecordEntryLabel;
        private System.Windows.Forms.Label designResultsYearsInRecordLabel;
        private System.Windows.Forms.Label designResultsMaxDailyUnitLabel;
        private System.Windows.Forms.Label designResultsMaxDailyLabel;
        private System.Windows.Forms.Label designResults100YearUnitLabel;
        private System.Windows.Forms.Label designResults100YearEntryLabel;
        private System.Windows.Forms.Label designResults100YearLabel;
        private System.Windows.Forms.Label designResults50YearUnitLabel;
        private System.Windows.Forms.Label designResults50YearEntryLabel;
        private System.Windows.Forms.Label designResults50YearLabel;
        private System.Windows.Forms.Label designResults25YearUnitLabel;
        private System.Windows.Forms.Label designResults25YearEntryLabel;
        private System.Windows.Forms.Label designResults25YearLabel;
        private System.Windows.Forms.Label designResults10YearUnitLabel;
        private System.Windows.Forms.Label designResults10YearEntryLabel;
        private System.Windows.Forms.Label designResults10YearLabel;
        private System.Windows.Forms.Label designResults5YearUnitLabel;
        private System.Windows.Forms.Label designResults5YearEntryLabel;
        private System.Windows.Forms.Label designResults5YearLabel;
        private System.Windows.Forms.Label designResults2YearUnitLabel;
        private System.Windows.Forms.Label designResults2YearEntryLabel;
        private System.Windows.Forms.Label designResults2YearLabel;
        private System.Windows.Forms.Label designResults1YearUnitLabel;
        private System.Windows.Forms.Label designResults1YearEntryLabel;
        private System.Windows.Forms.Label designResults1YearLabel;
        private System.Windows.Forms.Label designResultsStationLabel;
        private System.Windows.Forms.Label designResultsElevationEntryLabel;
        private System.Windows.Forms.Label designResultsStationEntryLabel;
        private System.Windows.Forms.Label designResultsElevationLabel;
        private System.Windows.Forms.Label designResultsStateLabel;
        private System.Windows.Forms.Label designResultsCoordinatesEntryLabel;
        private System.Windows.Forms.Label designResultsStateEntryLabel;
        private System.Windows.Forms.Label designResultsCoordinatesLabel;
        private System.Windows.Forms.Button closeButton;
        private System.Windows.Forms.Panel frostResultsPanel;
        private System.Windows.Forms.Label frostResultsMAFDDEntryLabel;
        private System.Windows.Forms.Label frostResultsMAFDDLabel;
        private System.Windows.Forms.Label frostResultsMATUnitLabel;
        private System.Windows.Forms.Label frostResultsMLFSEntryLabel;
        private System.Windows.Forms.Label frostResultsMLFSLabel;
        private System.Windows.Forms.Label frostResultsStationLabel;
        private System.Windows.Forms.Label frostResultsMATEntryLabel;
        private System.Windows.Forms.Label frostResultsStationEntryLabel;
        private System.Windows.Forms.Label frostResultsMATLabel;
        private System.Windows.Forms.Label frostResultsStateLabel;
        private System.Windows.Forms.Label frostResultsCoordinatesEntryLabel;
        private System.Windows.Forms.Label frostResultsStateEntryLabel;
        private System.Windows.Forms.Label frostResultsCoordinatesLabel;
    }
}
