/*
 * A modal dialog for editing project values. It hands its controls to a ProjectValuesController
 * through the IEvaluationUI interface, and the controller drives them from there. The form itself
 * only builds the controls, gives the controller the ones this layout has, and picks a dialog
 * result on close. A project panel sits at the top, followed by a designer-name field, then frost
 * and drainage station pickers, each behind its own checkbox.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using pc07.DS;
using pc07.UI.Common;
using SMS04AddIn.ORMapping;
using System.Drawing;

namespace obvoVan
{
    public class ProjectValuesForDesign : Form, IEvaluationUI
    {
        /// <summary>
        /// Created once in the constructor and read by the close handler and by LastProjectUID.
        /// </summary>
        readonly ProjectValuesController controller;

        /// <summary>
        /// Owns the tooltip and error provider, which are built with it, so disposing it releases
        /// both.
        /// </summary>
        private IContainer components;
        private uscEvaluationMain uscEvaluationMain;
        private FlowLayoutPanel flpMain;
        private TableLayoutPanel tlpFrost;
        internal Button frostDetailButton;
        internal ComboBox frostSelectStateComboBox;
        internal ComboBox frostSelectStationComboBox;
        internal PictureBox frostInfoPictureBox;
        private TableLayoutPanel tlpDrainage;
        internal CheckBox chkConsiderDrainage;
        internal Button drainageDetailButton;
        internal PictureBox drainageInfoPictureBox;
        internal ComboBox drainageSelectStateComboBox;
        internal ComboBox drainageSelectStationComboBox;
        internal TextBox designerTextBox;
        internal Label designerTextBoxLabel;
        private TableLayoutPanel tlpDesignerName;
        private GroupBox grpFrostWorkflow;
        private TableLayoutPanel tlpFrostStations;
        internal Label lblFrostSelectStateOrCountry;
        internal Label lblFrostSelectWeatherStatioin;
        private GroupBox grpDrainageWorkflow;
        private TableLayoutPanel tableLayoutPanel1;
        internal Label label1;
        internal Label label2;
        internal CheckBox chkConsiderFrost;
        private TableLayoutPanel tlpBottom;
        private Button cmdClose;
        internal Button cmdLockEvaluation;
        private ToolTip tooltip;
        private ErrorProvider errorProvider1;
        private Button cmdFrostMap;
        private Button cmdDrainageMap;

        public ProjectValuesForDesign()
        {
            InitializeComponent();
            // Runs after InitializeComponent so the interface properties return real controls
            // rather than null fields when the controller receives the form.
            controller = new ProjectValuesController(this);
        }

        /// <summary>
        /// Yes tells the caller that the controller reports a changed project list; otherwise the
        /// result is OK, the same as the button's designer setting.
        /// </summary>
        void cmdClose_Click(object sender, EventArgs e)
        {
            if (controller.ProjectListChanged)
            {
                DialogResult = DialogResult.Yes;
            }
            else
            {
                DialogResult = DialogResult.OK;
            }

            Close();
        }

        /// <summary>
        /// Reads the controller's current project, so it reflects whatever the user selected while
        /// the dialog was open.
        /// </summary>
        public string LastProjectUID => controller.ProjectUID;


        IEvaluationEditUI IEvaluationUI.EvaluationMain => uscEvaluationMain;

        TextBox IEvaluationUI.DesignerTextbox => designerTextBox;
        Button IEvaluationUI.EvaluationLockCommand => cmdLockEvaluation;

        /// <summary>
        /// This layout has no lock label, status, report, freezing-season, rigid-criteria, traffic
        /// or modulus controls, so those members return null.
        /// </summary>
        Label IEvaluationUI.EvaluationLockLabel => null;
        Button IEvaluationUI.EvaluationStatusCommand => null;
        Button IEvaluationUI.ReportsCommand => null;

        ComboBox IEvaluationUI.FreezingStartMonthCombo => null;
        ComboBox IEvaluationUI.FreezingSeasonEndMonthCombo => null;
        Button IEvaluationUI.FreezingSeasonResetCommand => null;

        ComboBox IEvaluationUI.APERigidCriteriaCombobox => null;
        ComboBox IEvaluationUI.LEEPRigidFailureSCICombobox => null;
        ComboBox IEvaluationUI.TrafficPatternCombobox => null;
        Button IEvaluationUI.EditTrafficPatternsCommand => null;
        CheckBox IEvaluationUI.CalculateOverlayCheckbox => null;
        CheckBox IEvaluationUI.UseAlphaCheckbox => null;
        RadioButton IEvaluationUI.optModRedFactors => null;
        RadioButton IEvaluationUI.optFassiFair => null;
        GroupBox IEvaluationUI.modulusReductionGrp => null;

        /// <summary>
        /// Frost members map the checkbox, the group it governs, and the state and station pickers.
        /// </summary>
        CheckBox IEvaluationUI.EvidenceOfFrostCheckbox => chkConsiderFrost;
        Control IEvaluationUI.EvidenceOfFrostWorkflow => grpFrostWorkflow;
        ComboBox IEvaluationUI.FrostStateCombobox => frostSelectStateComboBox;
        ComboBox IEvaluationUI.FrostStationCombobox => frostSelectStationComboBox;
        PictureBox IEvaluationUI.FrostInfoPictureBox => frostInfoPictureBox;
        Button IEvaluationUI.FrostInfoCommand => frostDetailButton;
        Button IEvaluationUI.FrostStationMapButton => cmdFrostMap;

        /// <summary>
        /// Drainage members mirror the frost set one for one.
        /// </summary>
        CheckBox IEvaluationUI.DrainageCheckbox => chkConsiderDrainage;
        Control IEvaluationUI.DrainageWorkflow => grpDrainageWorkflow;
        ComboBox IEvaluationUI.DrainageStateCombobox => drainageSelectStateComboBox;
        ComboBox IEvaluationUI.DrainageStationCombobox => drainageSelectStationComboBox;
        PictureBox IEvaluationUI.DrainageInfoPictureBox => drainageInfoPictureBox;
        Button IEvaluationUI.DrainageInfoCommand => drainageDetailButton;
        Button IEvaluationUI.DrainageStationMapButton => cmdDrainageMap;

        ToolTip IEvaluationUI.Tooltip => tooltip;

        Button IEvaluationUI.BackcalcParamsCommand => null;
        Button IEvaluationUI.ClimateDataCommand => null;

        /// <summary>
        /// Plain storage on the form, reachable only through the interface.
        /// </summary>
        string IEvaluationUI.InitialProjectUID { get; set; }

        Control IEvaluationUI.DefaultSettingsWorkflow => null;
        Control IEvaluationUI.ClimateWorkflow => null;

        Button IEvaluationUI.SetDailyHighsAndLowsCommand => null;
        /// <summary>
        /// Also wired locally to cmdClose_Click, so the controller and this form can both react to
        /// it.
        /// </summary>
        Button IEvaluationUI.CloseButton => cmdClose;
        ErrorProvider IEvaluationUI.FormErrorProvider => errorProvider1;

        peldeNia.uscMissionCriticalAircraft IEvaluationUI.MissionCriticalAircraftControl => null;

        /// <summary>
        /// base.Dispose still runs when components is null or disposing is false.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The frost and drainage grids share one shape: four columns, with the third fixed at 22
        /// pixels for the info icon. Labels, icon and detail button fill the first row, and the
        /// state combo, station combo and map button fill the second.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ProjectValuesForDesign));
            this.flpMain = new FlowLayoutPanel();
            this.uscEvaluationMain = new uscEvaluationMain();
            this.tlpDesignerName = new TableLayoutPanel();
            this.designerTextBox = new TextBox();
            this.designerTextBoxLabel = new Label();
            this.tlpFrost = new TableLayoutPanel();
            this.chkConsiderFrost = new CheckBox();
            this.grpFrostWorkflow = new GroupBox();
            this.tlpFrostStations = new TableLayoutPanel();
            this.lblFrostSelectStateOrCountry = new Label();
            this.cmdFrostMap = new Button();
            this.frostSelectStationComboBox = new ComboBox();
            this.frostSelectStateComboBox = new ComboBox();
            this.lblFrostSelectWeatherStatioin = new Label();
            this.frostInfoPictureBox = new PictureBox();
            this.frostDetailButton = new Button();
            this.tlpDrainage = new TableLayoutPanel();
            this.chkConsiderDrainage = new CheckBox();
            this.grpDrainageWorkflow = new GroupBox();
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.label1 = new Label();
            this.drainageSelectStationComboBox = new ComboBox();
            this.drainageSelectStateComboBox = new ComboBox();
            this.label2 = new Label();
            this.drainageDetailButton = new Button();
            this.drainageInfoPictureBox = new PictureBox();
            this.cmdDrainageMap = new Button();
            this.tlpBottom = new TableLayoutPanel();
            this.cmdLockEvaluation = new Button();
            this.cmdClose = new Button();
            this.tooltip = new ToolTip(this.components);
            this.errorProvider1 = new ErrorProvider(this.components);
            this.flpMain.SuspendLayout();
            this.tlpDesignerName.SuspendLayout();
            this.tlpFrost.SuspendLayout();
            this.grpFrostWorkflow.SuspendLayout();
            this.tlpFrostStations.SuspendLayout();
            ((ISupportInitialize)this.frostInfoPictureBox).BeginInit();
            this.tlpDrainage.SuspendLayout();
            this.grpDrainageWorkflow.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            ((ISupportInitialize)this.drainageInfoPictureBox).BeginInit();
            this.tlpBottom.SuspendLayout();
            ((ISupportInitialize)this.errorProvider1).BeginInit();
            this.SuspendLayout();
            // 
            // flpMain
            // 
            this.flpMain.AutoScroll = true;
            this.flpMain.Controls.Add(this.uscEvaluationMain);
            this.flpMain.Controls.Add(this.tlpDesignerName);
            this.flpMain.Controls.Add(this.tlpFrost);
            this.flpMain.Controls.Add(this.tlpDrainage);
            this.flpMain.Dock = DockStyle.Fill;
            this.flpMain.FlowDirection = FlowDirection.TopDown;
            this.flpMain.Location = new Point(0, 0);
            this.flpMain.Name = "flpMain";
            this.flpMain.Size = new Size(580, 438);
            this.flpMain.TabIndex = 19;
            this.flpMain.WrapContents = false;
            // 
            // uscEvaluationMain
            // 
            this.uscEvaluationMain.Location = new Point(1, 1);
            this.uscEvaluationMain.Margin = new Padding(1);
            this.uscEvaluationMain.Name = "uscEvaluationMain";
            this.uscEvaluationMain.Size = new Size(568, 128);
            this.uscEvaluationMain.TabIndex = 18;
            this.uscEvaluationMain.TextGroupboxLabel = "Project";
            // 
            // tlpDesignerName
            // 
            this.tlpDesignerName.AutoSize = true;
            this.tlpDesignerName.ColumnCount = 2;
            this.tlpDesignerName.ColumnStyles.Add(new ColumnStyle());
            this.tlpDesignerName.ColumnStyles.Add(new ColumnStyle());
            this.tlpDesignerName.Controls.Add(this.designerTextBox, 1, 0);
            this.tlpDesignerName.Controls.Add(this.designerTextBoxLabel, 0, 0);
            this.tlpDesignerName.Location = new Point(2, 132);
            this.tlpDesignerName.Margin = new Padding(2);
            this.tlpDesignerName.Name = "tlpDesignerName";
            this.tlpDesignerName.RowCount = 1;
            this.tlpDesignerName.RowStyles.Add(new RowStyle());
            this.tlpDesignerName.Size = new Size(348, 26);
            this.tlpDesignerName.TabIndex = 76;
            // 
            // designerTextBox
            // 
            this.designerTextBox.Anchor = AnchorStyles.Left;
            this.designerTextBox.Location = new Point(94, 3);
            this.designerTextBox.Margin = new Padding(2, 3, 2, 3);
            this.designerTextBox.Name = "designerTextBox";
            this.designerTextBox.Size = new Size(252, 20);
            this.designerTextBox.TabIndex = 74;
            // 
            // designerTextBoxLabel
            // 
            this.designerTextBoxLabel.Anchor = AnchorStyles.Right;
            this.designerTextBoxLabel.AutoSize = true;
            this.designerTextBoxLabel.Location = new Point(2, 6);
            this.designerTextBoxLabel.Margin = new Padding(2, 0, 10, 0);
            this.designerTextBoxLabel.Name = "designerTextBoxLabel";
            this.designerTextBoxLabel.Size = new Size(80, 13);
            this.designerTextBoxLabel.TabIndex = 75;
            this.designerTextBoxLabel.Text = "Designer Name";
            // 
            // tlpFrost
            // 
            this.tlpFrost.AutoSize = true;
            this.tlpFrost.ColumnCount = 1;
            this.tlpFrost.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tlpFrost.Controls.Add(this.chkConsiderFrost, 0, 0);
            this.tlpFrost.Controls.Add(this.grpFrostWorkflow, 0, 1);
            this.tlpFrost.Dock = DockStyle.Fill;
            this.tlpFrost.Location = new Point(3, 180);
            this.tlpFrost.Margin = new Padding(3, 20, 3, 3);
            this.tlpFrost.Name = "tlpFrost";
            this.tlpFrost.RowCount = 2;
            this.tlpFrost.RowStyles.Add(new RowStyle());
            this.tlpFrost.RowStyles.Add(new RowStyle());
            this.tlpFrost.Size = new Size(569, 105);
            this.tlpFrost.TabIndex = 73;
            // 
            // chkConsiderFrost
            // 
            this.chkConsiderFrost.AutoSize = true;
            this.chkConsiderFrost.Location = new Point(2, 3);
            this.chkConsiderFrost.Margin = new Padding(2, 3, 2, 3);
            this.chkConsiderFrost.Name = "chkConsiderFrost";
            this.chkConsiderFrost.Size = new Size(93, 17);
            this.chkConsiderFrost.TabIndex = 31;
            this.chkConsiderFrost.Text = "Consider Frost";
            this.chkConsiderFrost.UseVisualStyleBackColor = true;
            // 
            // grpFrostWorkflow
            // 
            this.grpFrostWorkflow.AutoSize = true;
            this.grpFrostWorkflow.Controls.Add(this.tlpFrostStations);
            this.grpFrostWorkflow.Location = new Point(3, 26);
            this.grpFrostWorkflow.Name = "grpFrostWorkflow";
            this.grpFrostWorkflow.Size = new Size(563, 76);
            this.grpFrostWorkflow.TabIndex = 77;
            this.grpFrostWorkflow.TabStop = false;
            this.grpFrostWorkflow.Text = "Frost station";
            // 
            // tlpFrostStations
            // 
            this.tlpFrostStations.AutoSize = true;
            this.tlpFrostStations.ColumnCount = 4;
            this.tlpFrostStations.ColumnStyles.Add(new ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new ColumnStyle());
            this.tlpFrostStations.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 22F));
            this.tlpFrostStations.ColumnStyles.Add(new ColumnStyle());
            this.tlpFrostStations.Controls.Add(this.lblFrostSelectStateOrCountry, 0, 0);
            this.tlpFrostStations.Controls.Add(this.cmdFrostMap, 3, 1);
            this.tlpFrostStations.Controls.Add(this.frostSelectStationComboBox, 1, 1);
            this.tlpFrostStations.Controls.Add(this.frostSelectStateComboBox, 0, 1);
            this.tlpFrostStations.Controls.Add(this.lblFrostSelectWeatherStatioin, 1, 0);
            this.tlpFrostStations.Controls.Add(this.frostInfoPictureBox, 2, 0);
            this.tlpFrostStations.Controls.Add(this.frostDetailButton, 3, 0);
            this.tlpFrostStations.Dock = DockStyle.Fill;
            this.tlpFrostStations.Location = new Point(3, 16);
            this.tlpFrostStations.Name = "tlpFrostStations";
            this.tlpFrostStations.RowCount = 2;
            this.tlpFrostStations.RowStyles.Add(new RowStyle());
            this.tlpFrostStations.RowStyles.Add(new RowStyle());
            this.tlpFrostStations.Size = new Size(557, 57);
            this.tlpFrostStations.TabIndex = 66;
            // 
            // lblFrostSelectStateOrCountry
            // 
            this.lblFrostSelectStateOrCountry.AutoSize = true;
            this.lblFrostSelectStateOrCountry.Location = new Point(3, 0);
            this.lblFrostSelectStateOrCountry.Name = "lblFrostSelectStateOrCountry";
            this.lblFrostSelectStateOrCountry.Size = new Size(82, 13);
            this.lblFrostSelectStateOrCountry.TabIndex = 60;
            this.lblFrostSelectStateOrCountry.Text = "State or country";
            // 
            // cmdFrostMap
            // 
            this.cmdFrostMap.Location = new Point(414, 31);
            this.cmdFrostMap.Name = "cmdFrostMap";
            this.cmdFrostMap.Size = new Size(140, 23);
            this.cmdFrostMap.TabIndex = 62;
            this.cmdFrostMap.Text = "Select Using Map";
            this.cmdFrostMap.UseVisualStyleBackColor = true;
            // 
            // frostSelectStationComboBox
            // 
            this.frostSelectStationComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.frostSelectStationComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            this.frostSelectStationComboBox.DropDownWidth = 300;
            this.frostSelectStationComboBox.FormattingEnabled = true;
            this.frostSelectStationComboBox.Location = new Point(154, 31);
            this.frostSelectStationComboBox.Margin = new Padding(2, 3, 2, 3);
            this.frostSelectStationComboBox.MaxDropDownItems = 10;
            this.frostSelectStationComboBox.Name = "frostSelectStationComboBox";
            this.frostSelectStationComboBox.Size = new Size(233, 21);
            this.frostSelectStationComboBox.TabIndex = 1;
            // 
            // frostSelectStateComboBox
            // 
            this.frostSelectStateComboBox.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            this.frostSelectStateComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            this.frostSelectStateComboBox.DropDownWidth = 300;
            this.frostSelectStateComboBox.FormattingEnabled = true;
            this.frostSelectStateComboBox.Location = new Point(2, 32);
            this.frostSelectStateComboBox.Margin = new Padding(2, 3, 2, 3);
            this.frostSelectStateComboBox.MaxDropDownItems = 10;
            this.frostSelectStateComboBox.Name = "frostSelectStateComboBox";
            this.frostSelectStateComboBox.Size = new Size(148, 21);
            this.frostSelectStateComboBox.TabIndex = 0;
            // 
            // lblFrostSelectWeatherStatioin
            // 
            this.lblFrostSelectWeatherStatioin.AutoSize = true;
            this.lblFrostSelectWeatherStatioin.Location = new Point(155, 0);
            this.lblFrostSelectWeatherStatioin.Name = "lblFrostSelectWeatherStatioin";
            this.lblFrostSelectWeatherStatioin.Size = new Size(82, 13);
            this.lblFrostSelectWeatherStatioin.TabIndex = 61;
            this.lblFrostSelectWeatherStatioin.Text = "Weather station";
            // 
            // frostInfoPictureBox
            // 
            this.frostInfoPictureBox.Image = (Image)resources.GetObject("frostInfoPictureBox.Image");
            this.frostInfoPictureBox.Location = new Point(391, 3);
            this.frostInfoPictureBox.Margin = new Padding(2, 3, 2, 3);
            this.frostInfoPictureBox.Name = "frostInfoPictureBox";
            this.frostInfoPictureBox.Size = new Size(18, 20);
            this.frostInfoPictureBox.TabIndex = 24;
            this.frostInfoPictureBox.TabStop = false;
            // 
            // frostDetailButton
            // 
            this.frostDetailButton.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.frostDetailButton.Location = new Point(413, 3);
            this.frostDetailButton.Margin = new Padding(2, 3, 2, 3);
            this.frostDetailButton.Name = "frostDetailButton";
            this.frostDetailButton.Size = new Size(142, 22);
            this.frostDetailButton.TabIndex = 2;
            this.frostDetailButton.Text = "Frost Information";
            this.frostDetailButton.UseVisualStyleBackColor = true;
            // 
            // tlpDrainage
            // 
            this.tlpDrainage.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.tlpDrainage.AutoSize = true;
            this.tlpDrainage.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.tlpDrainage.ColumnCount = 1;
            this.tlpDrainage.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tlpDrainage.Controls.Add(this.chkConsiderDrainage, 0, 0);
            this.tlpDrainage.Controls.Add(this.grpDrainageWorkflow, 0, 1);
            this.tlpDrainage.Location = new Point(3, 308);
            this.tlpDrainage.Margin = new Padding(3, 20, 3, 3);
            this.tlpDrainage.Name = "tlpDrainage";
            this.tlpDrainage.RowCount = 2;
            this.tlpDrainage.RowStyles.Add(new RowStyle());
            this.tlpDrainage.RowStyles.Add(new RowStyle());
            this.tlpDrainage.Size = new Size(569, 106);
            this.tlpDrainage.TabIndex = 72;
            // 
            // chkConsiderDrainage
            // 
            this.chkConsiderDrainage.AutoSize = true;
            this.chkConsiderDrainage.Location = new Point(2, 3);
            this.chkConsiderDrainage.Margin = new Padding(2, 3, 2, 3);
            this.chkConsiderDrainage.Name = "chkConsiderDrainage";
            this.chkConsiderDrainage.Size = new Size(113, 17);
            this.chkConsiderDrainage.TabIndex = 29;
            this.chkConsiderDrainage.Text = "Consider Drainage";
            this.chkConsiderDrainage.UseVisualStyleBackColor = true;
            // 
            // grpDrainageWorkflow
            // 
            this.grpDrainageWorkflow.AutoSize = true;
            this.grpDrainageWorkflow.Controls.Add(this.tableLayoutPanel1);
            this.grpDrainageWorkflow.Location = new Point(3, 26);
            this.grpDrainageWorkflow.Name = "grpDrainageWorkflow";
            this.grpDrainageWorkflow.Size = new Size(563, 77);
            this.grpDrainageWorkflow.TabIndex = 78;
            this.grpDrainageWorkflow.TabStop = false;
            this.grpDrainageWorkflow.Text = "Drainage station";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoSize = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 22F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.label1, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.drainageSelectStationComboBox, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.drainageSelectStateComboBox, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.label2, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.drainageDetailButton, 3, 0);
            this.tableLayoutPanel1.Controls.Add(this.drainageInfoPictureBox, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.cmdDrainageMap, 3, 1);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Location = new Point(3, 16);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 2;
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Size = new Size(557, 58);
            this.tableLayoutPanel1.TabIndex = 66;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(3, 0);
            this.label1.Name = "label1";
            this.label1.Size = new Size(82, 13);
            this.label1.TabIndex = 60;
            this.label1.Text = "State or country";
            // 
            // drainageSelectStationComboBox
            // 
            this.drainageSelectStationComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.drainageSelectStationComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            this.drainageSelectStationComboBox.DropDownWidth = 300;
            this.drainageSelectStationComboBox.FormattingEnabled = true;
            this.drainageSelectStationComboBox.Location = new Point(154, 32);
            this.drainageSelectStationComboBox.Margin = new Padding(2, 3, 2, 3);
            this.drainageSelectStationComboBox.MaxDropDownItems = 10;
            this.drainageSelectStationComboBox.Name = "drainageSelectStationComboBox";
            this.drainageSelectStationComboBox.Size = new Size(233, 21);
            this.drainageSelectStationComboBox.TabIndex = 1;
            // 
            // drainageSelectStateComboBox
            // 
            this.drainageSelectStateComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.drainageSelectStateComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            this.drainageSelectStateComboBox.DropDownWidth = 300;
            this.drainageSelectStateComboBox.FormattingEnabled = true;
            this.drainageSelectStateComboBox.Location = new Point(2, 32);
            this.drainageSelectStateComboBox.Margin = new Padding(2, 3, 2, 3);
            this.drainageSelectStateComboBox.MaxDropDownItems = 10;
            this.drainageSelectStateComboBox.Name = "drainageSelectStateComboBox";
            this.drainageSelectStateComboBox.Size = new Size(148, 21);
            this.drainageSelectStateComboBox.TabIndex = 0;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(155, 0);
            this.label2.Name = "label2";
            this.label2.Size = new Size(82, 13);
            this.label2.TabIndex = 61;
            this.label2.Text = "Weather station";
            // 
            // drainageDetailButton
            // 
            this.drainageDetailButton.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.drainageDetailButton.Location = new Point(413, 3);
            this.drainageDetailButton.Margin = new Padding(2, 3, 2, 3);
            this.drainageDetailButton.Name = "drainageDetailButton";
            this.drainageDetailButton.Size = new Size(142, 23);
            this.drainageDetailButton.TabIndex = 2;
            this.drainageDetailButton.Text = "D&rainage Information";
            this.drainageDetailButton.UseVisualStyleBackColor = true;
            // 
            // drainageInfoPictureBox
            // 
            this.drainageInfoPictureBox.Image = (Image)resources.GetObject("drainageInfoPictureBox.Image");
            this.drainageInfoPictureBox.Location = new Point(391, 3);
            this.drainageInfoPictureBox.Margin = new Padding(2, 3, 2, 3);
            this.drainageInfoPictureBox.Name = "drainageInfoPictureBox";
            this.drainageInfoPictureBox.Size = new Size(18, 20);
            this.drainageInfoPictureBox.TabIndex = 30;
            this.drainageInfoPictureBox.TabStop = false;
            // 
            // cmdDrainageMap
            // 
            this.cmdDrainageMap.Location = new Point(414, 32);
            this.cmdDrainageMap.Name = "cmdDrainageMap";
            this.cmdDrainageMap.Size = new Size(140, 23);
            this.cmdDrainageMap.TabIndex = 63;
            this.cmdDrainageMap.Text = "Select Using Map";
            this.cmdDrainageMap.UseVisualStyleBackColor = true;
            // 
            // tlpBottom
            // 
            this.tlpBottom.AutoSize = true;
            this.tlpBottom.ColumnCount = 3;
            this.tlpBottom.ColumnStyles.Add(new ColumnStyle());
            this.tlpBottom.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tlpBottom.ColumnStyles.Add(new ColumnStyle());
            this.tlpBottom.Controls.Add(this.cmdLockEvaluation, 0, 0);
            this.tlpBottom.Controls.Add(this.cmdClose, 2, 0);
            this.tlpBottom.Dock = DockStyle.Bottom;
            this.tlpBottom.Location = new Point(0, 411);
            this.tlpBottom.Name = "tlpBottom";
            this.tlpBottom.RowCount = 1;
            this.tlpBottom.RowStyles.Add(new RowStyle());
            this.tlpBottom.Size = new Size(580, 27);
            this.tlpBottom.TabIndex = 20;
            // 
            // cmdLockEvaluation
            // 
            this.cmdLockEvaluation.Anchor = AnchorStyles.Right;
            this.cmdLockEvaluation.Location = new Point(10, 3);
            this.cmdLockEvaluation.Margin = new Padding(10, 3, 3, 3);
            this.cmdLockEvaluation.Name = "cmdLockEvaluation";
            this.cmdLockEvaluation.Size = new Size(180, 21);
            this.cmdLockEvaluation.TabIndex = 78;
            this.cmdLockEvaluation.Text = "Lock";
            this.cmdLockEvaluation.UseVisualStyleBackColor = true;
            // 
            // cmdClose
            // 
            this.cmdClose.DialogResult = DialogResult.OK;
            this.cmdClose.Location = new Point(483, 3);
            this.cmdClose.Margin = new Padding(10, 3, 3, 3);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new Size(94, 21);
            this.cmdClose.TabIndex = 68;
            this.cmdClose.Text = "&Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            this.cmdClose.Click += new EventHandler(this.cmdClose_Click);
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // ProjectValuesForDesign
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(580, 438);
            this.Controls.Add(this.tlpBottom);
            this.Controls.Add(this.flpMain);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProjectValuesForDesign";
            this.ShowIcon = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Edit projects";
            this.flpMain.ResumeLayout(false);
            this.flpMain.PerformLayout();
            this.tlpDesignerName.ResumeLayout(false);
            this.tlpDesignerName.PerformLayout();
            this.tlpFrost.ResumeLayout(false);
            this.tlpFrost.PerformLayout();
            this.grpFrostWorkflow.ResumeLayout(false);
            this.grpFrostWorkflow.PerformLayout();
            this.tlpFrostStations.ResumeLayout(false);
            this.tlpFrostStations.PerformLayout();
            ((ISupportInitialize)this.frostInfoPictureBox).EndInit();
            this.tlpDrainage.ResumeLayout(false);
            this.tlpDrainage.PerformLayout();
            this.grpDrainageWorkflow.ResumeLayout(false);
            this.grpDrainageWorkflow.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            ((ISupportInitialize)this.drainageInfoPictureBox).EndInit();
            this.tlpBottom.ResumeLayout(false);
            ((ISupportInitialize)this.errorProvider1).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
