using System;
using System.Collections.Generic;
namespace obvoVan

{
	partial class ProjectValuesForEvaluation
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProjectValuesForEvaluation));
            this.flpMain = new System.Windows.Forms.FlowLayoutPanel();
            this.uscEvaluationMain = new obvoVan.uscEvaluationMain();
            this.flpClimateAndSettings = new System.Windows.Forms.FlowLayoutPanel();
            this.grpClimate = new System.Windows.Forms.GroupBox();
            this.flpFrostItems = new System.Windows.Forms.FlowLayoutPanel();
            this.grpWeatherStation = new System.Windows.Forms.GroupBox();
            this.tlpFrostStations = new System.Windows.Forms.TableLayoutPanel();
            this.lblFrostSelectStateOrCountry = new System.Windows.Forms.Label();
            this.frostStateOrCountyComboBox = new System.Windows.Forms.ComboBox();
            this.lblFrostSelectWeatherStatioin = new System.Windows.Forms.Label();
            this.frostWeatherStationComboBox = new System.Windows.Forms.ComboBox();
            this.frostInfoPictureBox = new System.Windows.Forms.PictureBox();
            this.frostDetailButton = new System.Windows.Forms.Button();
            this.bClimateData = new System.Windows.Forms.Button();
            this.grpTemperatureSettings = new System.Windows.Forms.GroupBox();
            this.cmdSetDailyHighLows = new System.Windows.Forms.Button();
            this.chkEvidenceOfFrost = new System.Windows.Forms.CheckBox();
            this.grpFrostWorkflow = new System.Windows.Forms.GroupBox();
            this.flpThawSeason = new System.Windows.Forms.FlowLayoutPanel();
            this.lblThawSeason1 = new System.Windows.Forms.Label();
            this.cboThawFrom = new System.Windows.Forms.ComboBox();
            this.lblThawSeason2 = new System.Windows.Forms.Label();
            this.cboThawTo = new System.Windows.Forms.ComboBox();
            this.cmdResetFreezingSeason = new System.Windows.Forms.Button();
            this.grpDefaultEvaluationSettings = new System.Windows.Forms.GroupBox();
            this.flpDefaults = new System.Windows.Forms.FlowLayoutPanel();
            this.tlpDefaultTrafficPattern = new System.Windows.Forms.TableLayoutPanel();
            this.label10 = new System.Windows.Forms.Label();
            this.cmdNewTrafficPattern = new System.Windows.Forms.Button();
            this.cboTrafficPattern = new System.Windows.Forms.ComboBox();
            this.uscMissionCriticalAircraft = new peldeNia.uscMissionCriticalAircraft();
            this.chkCalcOverlay = new System.Windows.Forms.CheckBox();
            this.grpAPE = new System.Windows.Forms.GroupBox();
            this.grpAnalysisAPE = new System.Windows.Forms.GroupBox();
            this.tlpAnalysisApe = new System.Windows.Forms.TableLayoutPanel();
            this.chkUseAlpha = new System.Windows.Forms.CheckBox();
            this.cboRigidCriteria = new System.Windows.Forms.ComboBox();
            this.label8 = new System.Windows.Forms.Label();
            this.grpLEEP = new System.Windows.Forms.GroupBox();
            this.grpThawReduction = new System.Windows.Forms.GroupBox();
            this.optFassiFair = new System.Windows.Forms.RadioButton();
            this.optModRedFactors = new System.Windows.Forms.RadioButton();
            this.grpAnalysisLEEP = new System.Windows.Forms.GroupBox();
            this.tlpRigidFailure = new System.Windows.Forms.TableLayoutPanel();
            this.cboRigidFailureSCI = new System.Windows.Forms.ComboBox();
            this.lblRigidFailureSCI = new System.Windows.Forms.Label();
            this.grpBackcalculationLEEP = new System.Windows.Forms.GroupBox();
            this.cmdBackCalcParams = new System.Windows.Forms.Button();
            this.tlpEvaluationLock = new System.Windows.Forms.TableLayoutPanel();
            this.cmdLockEvaluation = new System.Windows.Forms.Button();
            this.cmdClose = new System.Windows.Forms.Button();
            this.ToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.cmdStationFromMap = new System.Windows.Forms.Button();
            this.flpMain.SuspendLayout();
            this.flpClimateAndSettings.SuspendLayout();
            this.grpClimate.SuspendLayout();
            this.flpFrostItems.SuspendLayout();
            this.grpWeatherStation.SuspendLayout();
            this.tlpFrostStations.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.frostInfoPictureBox)).BeginInit();
            this.grpTemperatureSettings.SuspendLayout();
            this.grpFrostWorkflow.SuspendLayout();
            this.flpThawSeason.SuspendLayout();
            this.grpDefaultEvaluationSettings.SuspendLayout();
            this.flpDefaults.SuspendLayout();
            this.tlpDefaultTrafficPattern.SuspendLayout();
            this.grpAPE.SuspendLayout();
            this.grpAnalysisAPE.SuspendLayout();
            this.tlpAnalysisApe.SuspendLayout();
            this.grpLEEP.SuspendLayout();
            this.grpThawReduction.SuspendLayout();
            this.grpAnalysisLEEP.SuspendLayout();
            this.tlpRigidFailure.SuspendLayout();
            this.grpBackcalculationLEEP.SuspendLayout();
            this.tlpEvaluationLock.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // flpMain
            // 
            this.flpMain.AutoScroll = true;
            this.flpMain.Controls.Add(this.uscEvaluationMain);
            this.flpMain.Controls.Add(this.flpClimateAndSettings);
            this.flpMain.Controls.Add(this.tlpEvaluationLock);
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpMain.Location = new System.Drawing.Point(0, 0);
            this.flpMain.Name = "flpMain";
            this.flpMain.Size = new System.Drawing.Size(926, 578);
            this.flpMain.TabIndex = 72;
            this.flpMain.WrapContents = false;
            // 
            // uscEvaluationMain
            // 
            this.uscEvaluationMain.Location = new System.Drawing.Point(1, 1);
            this.uscEvaluationMain.Margin = new System.Windows.Forms.Padding(1);
            this.uscEvaluationMain.Name = "uscEvaluationMain";
            this.uscEvaluationMain.Size = new System.Drawing.Size(562, 137);
            this.uscEvaluationMain.TabIndex = 17;
            this.uscEvaluationMain.TextGroupboxLabel = "Evaluation";
            // 
            // flpClimateAndSettings
            // 
            this.flpClimateAndSettings.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.flpClimateAndSettings.Controls.Add(this.grpClimate);
            this.flpClimateAndSettings.Controls.Add(this.grpDefaultEvaluationSettings);
            this.flpClimateAndSettings.Location = new System.Drawing.Point(3, 142);
            this.flpClimateAndSettings.Name = "flpClimateAndSettings";
            this.flpClimateAndSettings.Size = new System.Drawing.Size(915, 383);
            this.flpClimateAndSettings.TabIndex = 18;
            this.flpClimateAndSettings.WrapContents = false;
            // 
            // grpClimate
            // 
            this.grpClimate.AutoSize = true;
            this.grpClimate.Controls.Add(this.flpFrostItems);
            this.grpClimate.Location = new System.Drawing.Point(3, 3);
            this.grpClimate.Name = "grpClimate";
            this.grpClimate.Size = new System.Drawing.Size(513, 242);
            this.grpClimate.TabIndex = 0;
            this.grpClimate.TabStop = false;
            this.grpClimate.Text = "Climate";
            // 
            // flpFrostItems
            // 
            this.flpFrostItems.AutoSize = true;
            this.flpFrostItems.Controls.Add(this.grpWeatherStation);
            this.flpFrostItems.Controls.Add(this.grpTemperatureSettings);
            this.flpFrostItems.Controls.Add(this.chkEvidenceOfFrost);
            this.flpFrostItems.Controls.Add(this.grpFrostWorkflow);
            this.flpFrostItems.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpFrostItems.Location = new System.Drawing.Point(3, 16);
            this.flpFrostItems.Name = "flpFrostItems";
            this.flpFrostItems.Size = new System.Drawing.Size(507, 223);
            this.flpFrostItems.TabIndex = 63;
            // 
            // grpWeatherStation
            // 
            this.grpWeatherStation.AutoSize = true;
            this.grpWeatherStation.Controls.Add(this.tlpFrostStations);
            this.grpWeatherStation.Location = new System.Drawing.Point(3, 3);
            this.grpWeatherStation.Name = "grpWeatherStation";
            this.grpWeatherStation.Size = new System.Drawing.Size(501, 88);
            this.grpWeatherStation.TabIndex = 69;
            this.grpWeatherStation.TabStop = false;
            this.grpWeatherStation.Text = "Weather station";
            // 
            // tlpFrostStations
            // 
            this.tlpFrostStations.AutoSize = true;
            this.tlpFrostStations.ColumnCount = 5;
            this.tlpFrostStations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tlpFrostStations.Controls.Add(this.lblFrostSelectStateOrCountry, 0, 0);
            this.tlpFrostStations.Controls.Add(this.frostStateOrCountyComboBox, 0, 1);
            this.tlpFrostStations.Controls.Add(this.lblFrostSelectWeatherStatioin, 1, 0);
            this.tlpFrostStations.Controls.Add(this.frostWeatherStationComboBox, 1, 1);
            this.tlpFrostStations.Controls.Add(this.frostInfoPictureBox, 4, 1);
            this.tlpFrostStations.Controls.Add(this.frostDetailButton, 1, 2);
            this.tlpFrostStations.Controls.Add(this.bClimateData, 2, 2);
            this.tlpFrostStations.Controls.Add(this.cmdStationFromMap, 3, 2);
            this.tlpFrostStations.Location = new System.Drawing.Point(3, 16);
            this.tlpFrostStations.Name = "tlpFrostStations";
            this.tlpFrostStations.RowCount = 3;
            this.tlpFrostStations.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpFrostStations.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpFrostStations.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpFrostStations.Size = new System.Drawing.Size(495, 69);
            this.tlpFrostStations.TabIndex = 66;
            // 
            // lblFrostSelectStateOrCountry
            // 
            this.lblFrostSelectStateOrCountry.AutoSize = true;
            this.lblFrostSelectStateOrCountry.Location = new System.Drawing.Point(3, 0);
            this.lblFrostSelectStateOrCountry.Name = "lblFrostSelectStateOrCountry";
            this.lblFrostSelectStateOrCountry.Size = new System.Drawing.Size(82, 13);
            this.lblFrostSelectStateOrCountry.TabIndex = 60;
            this.lblFrostSelectStateOrCountry.Text = "State or country";
            // 
            // frostStateOrCountyComboBox
            // 
            this.frostStateOrCountyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.frostStateOrCountyComboBox.FormattingEnabled = true;
            this.frostStateOrCountyComboBox.Location = new System.Drawing.Point(3, 16);
            this.frostStateOrCountyComboBox.Name = "frostStateOrCountyComboBox";
            this.frostStateOrCountyComboBox.Size = new System.Drawing.Size(160, 21);
            this.frostStateOrCountyComboBox.TabIndex = 58;
            // 
            // lblFrostSelectWeatherStatioin
            // 
            this.lblFrostSelectWeatherStatioin.AutoSize = true;
            this.lblFrostSelectWeatherStatioin.Location = new System.Drawing.Point(169, 0);
            this.lblFrostSelectWeatherStatioin.Name = "lblFrostSelectWeatherStatioin";
            this.lblFrostSelectWeatherStatioin.Size = new System.Drawing.Size(82, 13);
            this.lblFrostSelectWeatherStatioin.TabIndex = 61;
            this.lblFrostSelectWeatherStatioin.Text = "Weather station";
            // 
            // frostWeatherStationComboBox
            // 
            this.frostWeatherStationComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlpFrostStations.SetColumnSpan(this.frostWeatherStationComboBox, 3);
            this.frostWeatherStationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.frostWeatherStationComboBox.FormattingEnabled = true;
            this.frostWeatherStationComboBox.Location = new System.Drawing.Point(169, 16);
            this.frostWeatherStationComboBox.Name = "frostWeatherStationComboBox";
            this.frostWeatherStationComboBox.Size = new System.Drawing.Size(301, 21);
            this.frostWeatherStationComboBox.TabIndex = 59;
            // 
            // frostInfoPictureBox
            // 
            this.frostInfoPictureBox.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.frostInfoPictureBox.Image = global::obvoVan.Properties.Resources.BlueInfo;
            this.frostInfoPictureBox.Location = new System.Drawing.Point(476, 18);
            this.frostInfoPictureBox.Name = "frostInfoPictureBox";
            this.frostInfoPictureBox.Size = new System.Drawing.Size(16, 16);
            this.frostInfoPictureBox.TabIndex = 62;
            this.frostInfoPictureBox.TabStop = false;
            // 
            // frostDetailButton
            // 
            this.frostDetailButton.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.frostDetailButton.Location = new System.Drawing.Point(169, 43);
            this.frostDetailButton.Name = "frostDetailButton";
            this.frostDetailButton.Size = new System.Drawing.Size(121, 23);
            this.frostDetailButton.TabIndex = 43;
            this.frostDetailButton.Text = "&Weather station info";
            this.frostDetailButton.UseVisualStyleBackColor = true;
            // 
            // bClimateData
            // 
            this.bClimateData.Location = new System.Drawing.Point(296, 43);
            this.bClimateData.Name = "bClimateData";
            this.bClimateData.Size = new System.Drawing.Size(103, 23);
            this.bClimateData.TabIndex = 17;
            this.bClimateData.Text = "Month Readings...";
            this.bClimateData.UseVisualStyleBackColor = true;
            // 
            // grpTemperatureSettings
            // 
            this.grpTemperatureSettings.Controls.Add(this.cmdSetDailyHighLows);
            this.grpTemperatureSettings.Location = new System.Drawing.Point(2, 96);
            this.grpTemperatureSettings.Margin = new System.Windows.Forms.Padding(2);
            this.grpTemperatureSettings.Name = "grpTemperatureSettings";
            this.grpTemperatureSettings.Padding = new System.Windows.Forms.Padding(2);
            this.grpTemperatureSettings.Size = new System.Drawing.Size(139, 45);
            this.grpTemperatureSettings.TabIndex = 17;
            this.grpTemperatureSettings.TabStop = false;
            this.grpTemperatureSettings.Text = "Temperature settings";
            // 
            // cmdSetDailyHighLows
            // 
            this.cmdSetDailyHighLows.Location = new System.Drawing.Point(4, 17);
            this.cmdSetDailyHighLows.Name = "cmdSetDailyHighLows";
            this.cmdSetDailyHighLows.Size = new System.Drawing.Size(130, 23);
            this.cmdSetDailyHighLows.TabIndex = 70;
            this.cmdSetDailyHighLows.Text = "Set 5 day mean...";
            this.cmdSetDailyHighLows.UseVisualStyleBackColor = true;
            // 
            // chkEvidenceOfFrost
            // 
            this.chkEvidenceOfFrost.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkEvidenceOfFrost.AutoSize = true;
            this.chkEvidenceOfFrost.Location = new System.Drawing.Point(3, 146);
            this.chkEvidenceOfFrost.Name = "chkEvidenceOfFrost";
            this.chkEvidenceOfFrost.Size = new System.Drawing.Size(93, 17);
            this.chkEvidenceOfFrost.TabIndex = 57;
            this.chkEvidenceOfFrost.Text = "Consider Frost";
            this.chkEvidenceOfFrost.UseVisualStyleBackColor = true;
            // 
            // grpFrostWorkflow
            // 
            this.grpFrostWorkflow.AutoSize = true;
            this.grpFrostWorkflow.Controls.Add(this.flpThawSeason);
            this.grpFrostWorkflow.Location = new System.Drawing.Point(3, 169);
            this.grpFrostWorkflow.Name = "grpFrostWorkflow";
            this.grpFrostWorkflow.Size = new System.Drawing.Size(338, 51);
            this.grpFrostWorkflow.TabIndex = 68;
            this.grpFrostWorkflow.TabStop = false;
            this.grpFrostWorkflow.Text = "Frost";
            // 
            // flpThawSeason
            // 
            this.flpThawSeason.AutoSize = true;
            this.flpThawSeason.Controls.Add(this.lblThawSeason1);
            this.flpThawSeason.Controls.Add(this.cboThawFrom);
            this.flpThawSeason.Controls.Add(this.lblThawSeason2);
            this.flpThawSeason.Controls.Add(this.cboThawTo);
            this.flpThawSeason.Controls.Add(this.cmdResetFreezingSeason);
            this.flpThawSeason.Location = new System.Drawing.Point(3, 16);
            this.flpThawSeason.Name = "flpThawSeason";
            this.flpThawSeason.Size = new System.Drawing.Size(332, 32);
            this.flpThawSeason.TabIndex = 65;
            // 
            // lblThawSeason1
            // 
            this.lblThawSeason1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblThawSeason1.AutoSize = true;
            this.lblThawSeason1.Location = new System.Drawing.Point(3, 9);
            this.lblThawSeason1.Name = "lblThawSeason1";
            this.lblThawSeason1.Size = new System.Drawing.Size(86, 13);
            this.lblThawSeason1.TabIndex = 38;
            this.lblThawSeason1.Text = "Freezing Season";
            // 
            // cboThawFrom
            // 
            this.cboThawFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboThawFrom.FormattingEnabled = true;
            this.cboThawFrom.Location = new System.Drawing.Point(96, 5);
            this.cboThawFrom.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cboThawFrom.Name = "cboThawFrom";
            this.cboThawFrom.Size = new System.Drawing.Size(60, 21);
            this.cboThawFrom.TabIndex = 39;
            // 
            // lblThawSeason2
            // 
            this.lblThawSeason2.AutoSize = true;
            this.lblThawSeason2.Location = new System.Drawing.Point(163, 9);
            this.lblThawSeason2.Margin = new System.Windows.Forms.Padding(3, 9, 3, 3);
            this.lblThawSeason2.Name = "lblThawSeason2";
            this.lblThawSeason2.Size = new System.Drawing.Size(16, 13);
            this.lblThawSeason2.TabIndex = 40;
            this.lblThawSeason2.Text = "to";
            // 
            // cboThawTo
            // 
            this.cboThawTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboThawTo.FormattingEnabled = true;
            this.cboThawTo.Location = new System.Drawing.Point(186, 5);
            this.cboThawTo.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cboThawTo.Name = "cboThawTo";
            this.cboThawTo.Size = new System.Drawing.Size(60, 21);
            this.cboThawTo.TabIndex = 41;
            // 
            // cmdResetFreezingSeason
            // 
            this.cmdResetFreezingSeason.Location = new System.Drawing.Point(254, 4);
            this.cmdResetFreezingSeason.Margin = new System.Windows.Forms.Padding(4, 4, 4, 5);
            this.cmdResetFreezingSeason.Name = "cmdResetFreezingSeason";
            this.cmdResetFreezingSeason.Size = new System.Drawing.Size(74, 23);
            this.cmdResetFreezingSeason.TabIndex = 42;
            this.cmdResetFreezingSeason.Text = "Reset";
            this.cmdResetFreezingSeason.UseVisualStyleBackColor = true;
            // 
            // grpDefaultEvaluationSettings
            // 
            this.grpDefaultEvaluationSettings.Controls.Add(this.flpDefaults);
            this.grpDefaultEvaluationSettings.Location = new System.Drawing.Point(522, 3);
            this.grpDefaultEvaluationSettings.Name = "grpDefaultEvaluationSettings";
            this.grpDefaultEvaluationSettings.Size = new System.Drawing.Size(389, 376);
            this.grpDefaultEvaluationSettings.TabIndex = 16;
            this.grpDefaultEvaluationSettings.TabStop = false;
            this.grpDefaultEvaluationSettings.Text = "Default evaluation settings";
            // 
            // flpDefaults
            // 
            this.flpDefaults.AutoSize = true;
            this.flpDefaults.Controls.Add(this.tlpDefaultTrafficPattern);
            this.flpDefaults.Controls.Add(this.uscMissionCriticalAircraft);
            this.flpDefaults.Controls.Add(this.chkCalcOverlay);
            this.flpDefaults.Controls.Add(this.grpAPE);
            this.flpDefaults.Controls.Add(this.grpLEEP);
            this.flpDefaults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpDefaults.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpDefaults.Location = new System.Drawing.Point(3, 16);
            this.flpDefaults.Name = "flpDefaults";
            this.flpDefaults.Size = new System.Drawing.Size(383, 357);
            this.flpDefaults.TabIndex = 15;
            // 
            // tlpDefaultTrafficPattern
            // 
            this.tlpDefaultTrafficPattern.AutoSize = true;
            this.tlpDefaultTrafficPattern.ColumnCount = 3;
            this.tlpDefaultTrafficPattern.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpDefaultTrafficPattern.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpDefaultTrafficPattern.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpDefaultTrafficPattern.Controls.Add(this.label10, 0, 0);
            this.tlpDefaultTrafficPattern.Controls.Add(this.cmdNewTrafficPattern, 2, 0);
            this.tlpDefaultTrafficPattern.Controls.Add(this.cboTrafficPattern, 1, 0);
            this.tlpDefaultTrafficPattern.Location = new System.Drawing.Point(3, 3);
            this.tlpDefaultTrafficPattern.Name = "tlpDefaultTrafficPattern";
            this.tlpDefaultTrafficPattern.RowCount = 2;
            this.tlpDefaultTrafficPattern.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpDefaultTrafficPattern.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpDefaultTrafficPattern.Size = new System.Drawing.Size(280, 33);
            this.tlpDefaultTrafficPattern.TabIndex = 70;
            // 
            // label10
            // 
            this.label10.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(3, 10);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(106, 13);
            this.label10.TabIndex = 5;
            this.label10.Text = "Default traffic pattern";
            // 
            // cmdNewTrafficPattern
            // 
            this.cmdNewTrafficPattern.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdNewTrafficPattern.Image = ((System.Drawing.Image)(resources.GetObject("cmdNewTrafficPattern.Image")));
            this.cmdNewTrafficPattern.Location = new System.Drawing.Point(243, 5);
            this.cmdNewTrafficPattern.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cmdNewTrafficPattern.Name = "cmdNewTrafficPattern";
            this.cmdNewTrafficPattern.Size = new System.Drawing.Size(33, 23);
            this.cmdNewTrafficPattern.TabIndex = 6;
            this.cmdNewTrafficPattern.Text = "...";
            this.cmdNewTrafficPattern.UseVisualStyleBackColor = true;
            // 
            // cboTrafficPattern
            // 
            this.cboTrafficPattern.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cboTrafficPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTrafficPattern.FormattingEnabled = true;
            this.cboTrafficPattern.Location = new System.Drawing.Point(115, 6);
            this.cboTrafficPattern.Name = "cboTrafficPattern";
            this.cboTrafficPattern.Size = new System.Drawing.Size(121, 21);
            this.cboTrafficPattern.TabIndex = 4;
            // 
            // uscMissionCriticalAircraft
            // 
            this.uscMissionCriticalAircraft.AutoSize = true;
            this.uscMissionCriticalAircraft.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.uscMissionCriticalAircraft.Location = new System.Drawing.Point(1, 40);
            this.uscMissionCriticalAircraft.Margin = new System.Windows.Forms.Padding(1);
            this.uscMissionCriticalAircraft.Name = "uscMissionCriticalAircraft";
            this.uscMissionCriticalAircraft.Size = new System.Drawing.Size(198, 80);
            this.uscMissionCriticalAircraft.TabIndex = 75;
            // 
            // chkCalcOverlay
            // 
            this.chkCalcOverlay.AutoSize = true;
            this.chkCalcOverlay.Location = new System.Drawing.Point(10, 124);
            this.chkCalcOverlay.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.chkCalcOverlay.Name = "chkCalcOverlay";
            this.chkCalcOverlay.Size = new System.Drawing.Size(112, 17);
            this.chkCalcOverlay.TabIndex = 76;
            this.chkCalcOverlay.Text = "Calculate overlays";
            this.chkCalcOverlay.UseVisualStyleBackColor = true;
            // 
            // grpAPE
            // 
            this.grpAPE.Controls.Add(this.grpAnalysisAPE);
            this.grpAPE.Location = new System.Drawing.Point(3, 147);
            this.grpAPE.Name = "grpAPE";
            this.grpAPE.Size = new System.Drawing.Size(372, 76);
            this.grpAPE.TabIndex = 77;
            this.grpAPE.TabStop = false;
            this.grpAPE.Text = "Default APE settings";
            // 
            // grpAnalysisAPE
            // 
            this.grpAnalysisAPE.AutoSize = true;
            this.grpAnalysisAPE.Controls.Add(this.tlpAnalysisApe);
            this.grpAnalysisAPE.Location = new System.Drawing.Point(6, 12);
            this.grpAnalysisAPE.Name = "grpAnalysisAPE";
            this.grpAnalysisAPE.Size = new System.Drawing.Size(310, 50);
            this.grpAnalysisAPE.TabIndex = 68;
            this.grpAnalysisAPE.TabStop = false;
            this.grpAnalysisAPE.Text = "Analysis";
            // 
            // tlpAnalysisApe
            // 
            this.tlpAnalysisApe.AutoSize = true;
            this.tlpAnalysisApe.ColumnCount = 3;
            this.tlpAnalysisApe.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpAnalysisApe.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpAnalysisApe.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAnalysisApe.Controls.Add(this.chkUseAlpha, 2, 0);
            this.tlpAnalysisApe.Controls.Add(this.cboRigidCriteria, 1, 0);
            this.tlpAnalysisApe.Controls.Add(this.label8, 0, 0);
            this.tlpAnalysisApe.Location = new System.Drawing.Point(3, 16);
            this.tlpAnalysisApe.Name = "tlpAnalysisApe";
            this.tlpAnalysisApe.RowCount = 1;
            this.tlpAnalysisApe.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAnalysisApe.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31F));
            this.tlpAnalysisApe.Size = new System.Drawing.Size(304, 31);
            this.tlpAnalysisApe.TabIndex = 72;
            // 
            // chkUseAlpha
            // 
            this.chkUseAlpha.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.chkUseAlpha.AutoSize = true;
            this.chkUseAlpha.Location = new System.Drawing.Point(174, 3);
            this.chkUseAlpha.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.chkUseAlpha.Name = "chkUseAlpha";
            this.chkUseAlpha.Size = new System.Drawing.Size(110, 25);
            this.chkUseAlpha.TabIndex = 11;
            this.chkUseAlpha.Text = "Use Alpha Criteria";
            this.chkUseAlpha.UseVisualStyleBackColor = true;
            // 
            // cboRigidCriteria
            // 
            this.cboRigidCriteria.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cboRigidCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboRigidCriteria.FormattingEnabled = true;
            this.cboRigidCriteria.Items.AddRange(new object[] {
            "First Crack",
            "Shattered Slab",
            "Complete Failure"});
            this.cboRigidCriteria.Location = new System.Drawing.Point(75, 5);
            this.cboRigidCriteria.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cboRigidCriteria.Name = "cboRigidCriteria";
            this.cboRigidCriteria.Size = new System.Drawing.Size(85, 21);
            this.cboRigidCriteria.TabIndex = 1;
            // 
            // label8
            // 
            this.label8.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(3, 9);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(65, 13);
            this.label8.TabIndex = 0;
            this.label8.Text = "Rigid criteria";
            // 
            // grpLEEP
            // 
            this.grpLEEP.Controls.Add(this.grpThawReduction);
            this.grpLEEP.Controls.Add(this.grpAnalysisLEEP);
            this.grpLEEP.Controls.Add(this.grpBackcalculationLEEP);
            this.grpLEEP.Location = new System.Drawing.Point(3, 229);
            this.grpLEEP.Name = "grpLEEP";
            this.grpLEEP.Size = new System.Drawing.Size(372, 121);
            this.grpLEEP.TabIndex = 78;
            this.grpLEEP.TabStop = false;
            this.grpLEEP.Text = "Default LEEP settings";
            // 
            // grpThawReduction
            // 
            this.grpThawReduction.Controls.Add(this.optFassiFair);
            this.grpThawReduction.Controls.Add(this.optModRedFactors);
            this.grpThawReduction.Location = new System.Drawing.Point(9, 68);
            this.grpThawReduction.Name = "grpThawReduction";
            this.grpThawReduction.Size = new System.Drawing.Size(357, 42);
            this.grpThawReduction.TabIndex = 81;
            this.grpThawReduction.TabStop = false;
            this.grpThawReduction.Text = "Thaw Modulus Reduction Method";
            // 
            // optFassiFair
            // 
            this.optFassiFair.AutoSize = true;
            this.optFassiFair.Location = new System.Drawing.Point(191, 19);
            this.optFassiFair.Name = "optFassiFair";
            this.optFassiFair.Size = new System.Drawing.Size(151, 17);
            this.optFassiFair.TabIndex = 79;
            this.optFassiFair.Text = "Use FASSI or FAIR Values";
            this.optFassiFair.UseVisualStyleBackColor = true;
            // 
            // optModRedFactors
            // 
            this.optModRedFactors.AutoSize = true;
            this.optModRedFactors.Checked = true;
            this.optModRedFactors.Location = new System.Drawing.Point(8, 19);
            this.optModRedFactors.Name = "optModRedFactors";
            this.optModRedFactors.Size = new System.Drawing.Size(177, 17);
            this.optModRedFactors.TabIndex = 78;
            this.optModRedFactors.TabStop = true;
            this.optModRedFactors.Text = "Use Modulus Reduction Factors";
            this.optModRedFactors.UseVisualStyleBackColor = true;
            // 
            // grpAnalysisLEEP
            // 
            this.grpAnalysisLEEP.AutoSize = true;
            this.grpAnalysisLEEP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grpAnalysisLEEP.Controls.Add(this.tlpRigidFailure);
            this.grpAnalysisLEEP.Location = new System.Drawing.Point(6, 12);
            this.grpAnalysisLEEP.Name = "grpAnalysisLEEP";
            this.grpAnalysisLEEP.Size = new System.Drawing.Size(170, 50);
            this.grpAnalysisLEEP.TabIndex = 69;
            this.grpAnalysisLEEP.TabStop = false;
            this.grpAnalysisLEEP.Text = "Analysis";
            // 
            // tlpRigidFailure
            // 
            this.tlpRigidFailure.AutoSize = true;
            this.tlpRigidFailure.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpRigidFailure.ColumnCount = 2;
            this.tlpRigidFailure.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpRigidFailure.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpRigidFailure.Controls.Add(this.cboRigidFailureSCI, 1, 0);
            this.tlpRigidFailure.Controls.Add(this.lblRigidFailureSCI, 0, 0);
            this.tlpRigidFailure.Location = new System.Drawing.Point(3, 16);
            this.tlpRigidFailure.Name = "tlpRigidFailure";
            this.tlpRigidFailure.RowCount = 1;
            this.tlpRigidFailure.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpRigidFailure.Size = new System.Drawing.Size(164, 31);
            this.tlpRigidFailure.TabIndex = 72;
            // 
            // cboRigidFailureSCI
            // 
            this.cboRigidFailureSCI.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cboRigidFailureSCI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboRigidFailureSCI.FormattingEnabled = true;
            this.cboRigidFailureSCI.Location = new System.Drawing.Point(95, 5);
            this.cboRigidFailureSCI.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cboRigidFailureSCI.Name = "cboRigidFailureSCI";
            this.cboRigidFailureSCI.Size = new System.Drawing.Size(65, 21);
            this.cboRigidFailureSCI.TabIndex = 3;
            // 
            // lblRigidFailureSCI
            // 
            this.lblRigidFailureSCI.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblRigidFailureSCI.AutoSize = true;
            this.lblRigidFailureSCI.Location = new System.Drawing.Point(3, 9);
            this.lblRigidFailureSCI.Name = "lblRigidFailureSCI";
            this.lblRigidFailureSCI.Size = new System.Drawing.Size(85, 13);
            this.lblRigidFailureSCI.TabIndex = 2;
            this.lblRigidFailureSCI.Text = "Rigid Failure SCI";
            // 
            // grpBackcalculationLEEP
            // 
            this.grpBackcalculationLEEP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grpBackcalculationLEEP.Controls.Add(this.cmdBackCalcParams);
            this.grpBackcalculationLEEP.Location = new System.Drawing.Point(185, 12);
            this.grpBackcalculationLEEP.Name = "grpBackcalculationLEEP";
            this.grpBackcalculationLEEP.Size = new System.Drawing.Size(182, 47);
            this.grpBackcalculationLEEP.TabIndex = 69;
            this.grpBackcalculationLEEP.TabStop = false;
            this.grpBackcalculationLEEP.Text = "Backcalculation";
            // 
            // cmdBackCalcParams
            // 
            this.cmdBackCalcParams.Location = new System.Drawing.Point(7, 18);
            this.cmdBackCalcParams.Name = "cmdBackCalcParams";
            this.cmdBackCalcParams.Size = new System.Drawing.Size(170, 23);
            this.cmdBackCalcParams.TabIndex = 31;
            this.cmdBackCalcParams.Text = "Set default control parameters...";
            this.cmdBackCalcParams.UseVisualStyleBackColor = true;
            // 
            // tlpEvaluationLock
            // 
            this.tlpEvaluationLock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tlpEvaluationLock.ColumnCount = 3;
            this.tlpEvaluationLock.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpEvaluationLock.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpEvaluationLock.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133F));
            this.tlpEvaluationLock.Controls.Add(this.cmdLockEvaluation, 0, 0);
            this.tlpEvaluationLock.Controls.Add(this.cmdClose, 2, 0);
            this.tlpEvaluationLock.Location = new System.Drawing.Point(3, 531);
            this.tlpEvaluationLock.Name = "tlpEvaluationLock";
            this.tlpEvaluationLock.RowCount = 1;
            this.tlpEvaluationLock.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpEvaluationLock.Size = new System.Drawing.Size(915, 43);
            this.tlpEvaluationLock.TabIndex = 73;
            // 
            // cmdLockEvaluation
            // 
            this.cmdLockEvaluation.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdLockEvaluation.Location = new System.Drawing.Point(10, 8);
            this.cmdLockEvaluation.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.cmdLockEvaluation.Name = "cmdLockEvaluation";
            this.cmdLockEvaluation.Size = new System.Drawing.Size(180, 26);
            this.cmdLockEvaluation.TabIndex = 49;
            this.cmdLockEvaluation.Text = "Lock";
            this.cmdLockEvaluation.UseVisualStyleBackColor = true;
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdClose.Location = new System.Drawing.Point(792, 8);
            this.cmdClose.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(94, 26);
            this.cmdClose.TabIndex = 67;
            this.cmdClose.Text = "&Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // cmdStationFromMap
            // 
            this.cmdStationFromMap.Location = new System.Drawing.Point(405, 43);
            this.cmdStationFromMap.Name = "cmdStationFromMap";
            this.cmdStationFromMap.Size = new System.Drawing.Size(65, 23);
            this.cmdStationFromMap.TabIndex = 63;
            this.cmdStationFromMap.Text = "Map";
            this.cmdStationFromMap.UseVisualStyleBackColor = true;
            // 
            // ProjectValuesForEvaluation
            // 
            this.AcceptButton = this.cmdClose;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(926, 578);
            this.Controls.Add(this.flpMain);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProjectValuesForEvaluation";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Evaluation Manager";
            this.flpMain.ResumeLayout(false);
            this.flpClimateAndSettings.ResumeLayout(false);
            this.flpClimateAndSettings.PerformLayout();
            this.grpClimate.ResumeLayout(false);
            this.grpClimate.PerformLayout();
            this.flpFrostItems.ResumeLayout(false);
            this.flpFrostItems.PerformLayout();
            this.grpWeatherStation.ResumeLayout(false);
            this.grpWeatherStation.PerformLayout();
            this.tlpFrostStations.ResumeLayout(false);
            this.tlpFrostStations.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.frostInfoPictureBox)).EndInit();
            this.grpTemperatureSettings.ResumeLayout(false);
            this.grpFrostWorkflow.ResumeLayout(false);
            this.grpFrostWorkflow.PerformLayout();
            this.flpThawSeason.ResumeLayout(false);
            this.flpThawSeason.PerformLayout();
            this.grpDefaultEvaluationSettings.ResumeLayout(false);
            this.grpDefaultEvaluationSettings.PerformLayout();
            this.flpDefaults.ResumeLayout(false);
            this.flpDefaults.PerformLayout();
            this.tlpDefaultTrafficPattern.ResumeLayout(false);
            this.tlpDefaultTrafficPattern.PerformLayout();
            this.grpAPE.ResumeLayout(false);
            this.grpAPE.PerformLayout();
            this.grpAnalysisAPE.ResumeLayout(false);
            this.grpAnalysisAPE.PerformLayout();
            this.tlpAnalysisApe.ResumeLayout(false);
            this.tlpAnalysisApe.PerformLayout();
            this.grpLEEP.ResumeLayout(false);
            this.grpLEEP.PerformLayout();
            this.grpThawReduction.ResumeLayout(false);
            this.grpThawReduction.PerformLayout();
            this.grpAnalysisLEEP.ResumeLayout(false);
            this.grpAnalysisLEEP.PerformLayout();
            this.tlpRigidFailure.ResumeLayout(false);
            this.tlpRigidFailure.PerformLayout();
            this.grpBackcalculationLEEP.ResumeLayout(false);
            this.tlpEvaluationLock.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);

		}

        #endregion
        private System.Windows.Forms.FlowLayoutPanel flpMain;
        private uscEvaluationMain uscEvaluationMain;
        private System.Windows.Forms.GroupBox grpClimate;
        private System.Windows.Forms.FlowLayoutPanel flpFrostItems;
        private System.Windows.Forms.GroupBox grpWeatherStation;
        private System.Windows.Forms.TableLayoutPanel tlpFrostStations;
        internal System.Windows.Forms.Label lblFrostSelectStateOrCountry;
        internal System.Windows.Forms.Button frostDetailButton;
        internal System.Windows.Forms.ComboBox frostStateOrCountyComboBox;
        internal System.Windows.Forms.Button bClimateData;
        internal System.Windows.Forms.Label lblFrostSelectWeatherStatioin;
        internal System.Windows.Forms.ComboBox frostWeatherStationComboBox;
        internal System.Windows.Forms.PictureBox frostInfoPictureBox;
        private System.Windows.Forms.GroupBox grpFrostWorkflow;
        private System.Windows.Forms.FlowLayoutPanel flpThawSeason;
        internal System.Windows.Forms.CheckBox chkEvidenceOfFrost;
        internal System.Windows.Forms.Label lblThawSeason1;
        internal System.Windows.Forms.ComboBox cboThawFrom;
        internal System.Windows.Forms.Label lblThawSeason2;
        internal System.Windows.Forms.ComboBox cboThawTo;
        internal System.Windows.Forms.Button cmdResetFreezingSeason;
        internal System.Windows.Forms.GroupBox grpDefaultEvaluationSettings;
        internal System.Windows.Forms.FlowLayoutPanel flpDefaults;
        private System.Windows.Forms.TableLayoutPanel tlpDefaultTrafficPattern;
        internal System.Windows.Forms.Label label10;
        internal System.Windows.Forms.Button cmdNewTrafficPattern;
        internal System.Windows.Forms.ComboBox cboTrafficPattern;
        private System.Windows.Forms.TableLayoutPanel tlpEvaluationLock;
        internal System.Windows.Forms.Button cmdLockEvaluation;
        private System.Windows.Forms.Button cmdClose;
        private System.Windows.Forms.ToolTip ToolTip;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private System.Windows.Forms.FlowLayoutPanel flpClimateAndSettings;
        private peldeNia.uscMissionCriticalAircraft uscMissionCriticalAircraft;
        internal System.Windows.Forms.CheckBox chkCalcOverlay;
        internal System.Windows.Forms.GroupBox grpAPE;
        private System.Windows.Forms.GroupBox grpAnalysisAPE;
        private System.Windows.Forms.TableLayoutPanel tlpAnalysisApe;
        internal System.Windows.Forms.CheckBox chkUseAlpha;
        internal System.Windows.Forms.ComboBox cboRigidCriteria;
        internal System.Windows.Forms.Label label8;
        internal System.Windows.Forms.GroupBox grpLEEP;
        private System.Windows.Forms.GroupBox grpAnalysisLEEP;
        private System.Windows.Forms.TableLayoutPanel tlpRigidFailure;
        internal System.Windows.Forms.ComboBox cboRigidFailureSCI;
        internal System.Windows.Forms.Label lblRigidFailureSCI;
        private System.Windows.Forms.GroupBox grpBackcalculationLEEP;
        internal System.Windows.Forms.Button cmdBackCalcParams;
        internal System.Windows.Forms.GroupBox grpThawReduction;
        internal System.Windows.Forms.RadioButton optFassiFair;
        internal System.Windows.Forms.RadioButton optModRedFactors;
        internal System.Windows.Forms.Button cmdSetDailyHighLows;
        private System.Windows.Forms.GroupBox grpTemperatureSettings;
        internal System.Windows.Forms.Button cmdStationFromMap;
    }
}
