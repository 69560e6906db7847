using System.ComponentModel;
using System.Windows.Forms;

namespace obvoVan
{
    public partial class uscEditFDR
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tlpAll = new System.Windows.Forms.TableLayoutPanel();
            this.cmdRefreshSectionProperties = new System.Windows.Forms.Button();
            this.c1dtabAll = new C1.Win.C1Command.C1DockingTab();
            this.c1PageInspAnalysis = new C1.Win.C1Command.C1DockingTabPage();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.grpAnalysisData = new System.Windows.Forms.GroupBox();
            this.tlpStructure = new System.Windows.Forms.TableLayoutPanel();
            this.tlpLoadFrequency = new System.Windows.Forms.TableLayoutPanel();
            this.lblLoadFrequency = new System.Windows.Forms.Label();
            this.cmbAnalysisLoadFreq = new System.Windows.Forms.ComboBox();
            this.chkEvidenceOfFrost = new System.Windows.Forms.CheckBox();
            this.tlpTrafficArea = new System.Windows.Forms.TableLayoutPanel();
            this.cmbTrafficArea = new System.Windows.Forms.ComboBox();
            this.lblTrafficArea = new System.Windows.Forms.Label();
            this.flpStructureCategory = new System.Windows.Forms.FlowLayoutPanel();
            this.grpInspection = new System.Windows.Forms.GroupBox();
            this.tlpInspectionData = new System.Windows.Forms.TableLayoutPanel();
            this.flpCondition = new System.Windows.Forms.FlowLayoutPanel();
            this.lblConditionPCI = new System.Windows.Forms.Label();
            this.txtPCI = new System.Windows.Forms.TextBox();
            this.lblPercentLoad = new System.Windows.Forms.Label();
            this.txtPercentLoad = new System.Windows.Forms.TextBox();
            this.flpSCI = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdCalculateSCICbCr = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.txtSCI = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.txtCB = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.txtCR = new System.Windows.Forms.TextBox();
            this.c1pageInventory = new C1.Win.C1Command.C1DockingTabPage();
            this.tlpInventory = new System.Windows.Forms.TableLayoutPanel();
            this.grpSurfaceType = new System.Windows.Forms.GroupBox();
            this.tlpSurface = new System.Windows.Forms.TableLayoutPanel();
            this.tlpSurfaceSelection = new System.Windows.Forms.TableLayoutPanel();
            this.lblSurfaceType = new System.Windows.Forms.Label();
            this.cmbSurfaceType = new System.Windows.Forms.ComboBox();
            this.flpSurfaceCategory = new System.Windows.Forms.FlowLayoutPanel();
            this.optFlexibleSurface = new System.Windows.Forms.RadioButton();
            this.optRigidSurface = new System.Windows.Forms.RadioButton();
            this.optUnsurfaced = new System.Windows.Forms.RadioButton();
            this.grpName = new System.Windows.Forms.GroupBox();
            this.tlpName = new System.Windows.Forms.TableLayoutPanel();
            this.cmdRename = new System.Windows.Forms.Button();
            this.txtName = new System.Windows.Forms.TextBox();
            this.grpPavementUse = new System.Windows.Forms.GroupBox();
            this.tlpUse = new System.Windows.Forms.TableLayoutPanel();
            this.tlpUseSelection = new System.Windows.Forms.TableLayoutPanel();
            this.cmbUse = new System.Windows.Forms.ComboBox();
            this.lblUse = new System.Windows.Forms.Label();
            this.flpUseCategory = new System.Windows.Forms.FlowLayoutPanel();
            this.optAirfield = new System.Windows.Forms.RadioButton();
            this.optRoadway = new System.Windows.Forms.RadioButton();
            this.tlpAll.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.c1dtabAll)).BeginInit();
            this.c1dtabAll.SuspendLayout();
            this.c1PageInspAnalysis.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.grpAnalysisData.SuspendLayout();
            this.tlpStructure.SuspendLayout();
            this.tlpLoadFrequency.SuspendLayout();
            this.tlpTrafficArea.SuspendLayout();
            this.grpInspection.SuspendLayout();
            this.tlpInspectionData.SuspendLayout();
            this.flpCondition.SuspendLayout();
            this.flpSCI.SuspendLayout();
            this.c1pageInventory.SuspendLayout();
            this.tlpInventory.SuspendLayout();
            this.grpSurfaceType.SuspendLayout();
            this.tlpSurface.SuspendLayout();
            this.tlpSurfaceSelection.SuspendLayout();
            this.flpSurfaceCategory.SuspendLayout();
            this.grpName.SuspendLayout();
            this.tlpName.SuspendLayout();
            this.grpPavementUse.SuspendLayout();
            this.tlpUse.SuspendLayout();
            this.tlpUseSelection.SuspendLayout();
            this.flpUseCategory.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpAll
            // 
            this.tlpAll.ColumnCount = 1;
            this.tlpAll.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAll.Controls.Add(this.cmdRefreshSectionProperties, 0, 1);
            this.tlpAll.Controls.Add(this.c1dtabAll, 0, 0);
            this.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpAll.Location = new System.Drawing.Point(0, 0);
            this.tlpAll.Name = "tlpAll";
            this.tlpAll.RowCount = 2;
            this.tlpAll.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAll.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpAll.Size = new System.Drawing.Size(322, 271);
            this.tlpAll.TabIndex = 0;
            // 
            // cmdRefreshSectionProperties
            // 
            this.cmdRefreshSectionProperties.Location = new System.Drawing.Point(2, 247);
            this.cmdRefreshSectionProperties.Margin = new System.Windows.Forms.Padding(2);
            this.cmdRefreshSectionProperties.Name = "cmdRefreshSectionProperties";
            this.cmdRefreshSectionProperties.Size = new System.Drawing.Size(217, 22);
            this.cmdRefreshSectionProperties.TabIndex = 28;
            this.cmdRefreshSectionProperties.Text = "Refresh Properties from PAVER Section";
            this.cmdRefreshSectionProperties.UseVisualStyleBackColor = true;
            // 
            // c1dtabAll
            // 
            this.c1dtabAll.Controls.Add(this.c1PageInspAnalysis);
            this.c1dtabAll.Controls.Add(this.c1pageInventory);
            this.c1dtabAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.c1dtabAll.Location = new System.Drawing.Point(3, 3);
            this.c1dtabAll.Name = "c1dtabAll";
            this.c1dtabAll.Size = new System.Drawing.Size(316, 239);
            this.c1dtabAll.TabIndex = 1;
            // 
            // c1PageInspAnalysis
            // 
            this.c1PageInspAnalysis.CaptionText = "Inspection/Analysis";
            this.c1PageInspAnalysis.Controls.Add(this.tableLayoutPanel1);
            this.c1PageInspAnalysis.Location = new System.Drawing.Point(1, 24);
            this.c1PageInspAnalysis.Name = "c1PageInspAnalysis";
            this.c1PageInspAnalysis.Size = new System.Drawing.Size(314, 214);
            this.c1PageInspAnalysis.TabIndex = 1;
            this.c1PageInspAnalysis.Text = "Inspection/Analysis";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.grpAnalysisData, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.grpInspection, 0, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 2;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(314, 214);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // grpAnalysisData
            // 
            this.grpAnalysisData.Controls.Add(this.tlpStructure);
            this.grpAnalysisData.Location = new System.Drawing.Point(2, 87);
            this.grpAnalysisData.Margin = new System.Windows.Forms.Padding(2);
            this.grpAnalysisData.Name = "grpAnalysisData";
            this.grpAnalysisData.Padding = new System.Windows.Forms.Padding(2);
            this.grpAnalysisData.Size = new System.Drawing.Size(310, 117);
            this.grpAnalysisData.TabIndex = 21;
            this.grpAnalysisData.TabStop = false;
            this.grpAnalysisData.Text = "Analysis Structure Parameters";
            // 
            // tlpStructure
            // 
            this.tlpStructure.ColumnCount = 1;
            this.tlpStructure.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpStructure.Controls.Add(this.tlpLoadFrequency, 0, 2);
            this.tlpStructure.Controls.Add(this.chkEvidenceOfFrost, 0, 3);
            this.tlpStructure.Controls.Add(this.tlpTrafficArea, 0, 1);
            this.tlpStructure.Controls.Add(this.flpStructureCategory, 0, 0);
            this.tlpStructure.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpStructure.Location = new System.Drawing.Point(2, 15);
            this.tlpStructure.Name = "tlpStructure";
            this.tlpStructure.RowCount = 4;
            this.tlpStructure.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpStructure.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpStructure.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpStructure.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpStructure.Size = new System.Drawing.Size(306, 100);
            this.tlpStructure.TabIndex = 23;
            // 
            // tlpLoadFrequency
            // 
            this.tlpLoadFrequency.AutoSize = true;
            this.tlpLoadFrequency.ColumnCount = 3;
            this.tlpLoadFrequency.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tlpLoadFrequency.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpLoadFrequency.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpLoadFrequency.Controls.Add(this.lblLoadFrequency, 0, 0);
            this.tlpLoadFrequency.Controls.Add(this.cmbAnalysisLoadFreq, 1, 0);
            this.tlpLoadFrequency.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpLoadFrequency.Location = new System.Drawing.Point(3, 40);
            this.tlpLoadFrequency.Name = "tlpLoadFrequency";
            this.tlpLoadFrequency.RowCount = 1;
            this.tlpLoadFrequency.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpLoadFrequency.Size = new System.Drawing.Size(300, 27);
            this.tlpLoadFrequency.TabIndex = 23;
            // 
            // lblLoadFrequency
            // 
            this.lblLoadFrequency.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblLoadFrequency.AutoSize = true;
            this.lblLoadFrequency.Location = new System.Drawing.Point(16, 7);
            this.lblLoadFrequency.Name = "lblLoadFrequency";
            this.lblLoadFrequency.Size = new System.Drawing.Size(81, 13);
            this.lblLoadFrequency.TabIndex = 26;
            this.lblLoadFrequency.Text = "Load frequency";
            this.lblLoadFrequency.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // cmbAnalysisLoadFreq
            // 
            this.cmbAnalysisLoadFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbAnalysisLoadFreq.FormattingEnabled = true;
            this.cmbAnalysisLoadFreq.Location = new System.Drawing.Point(103, 3);
            this.cmbAnalysisLoadFreq.Name = "cmbAnalysisLoadFreq";
            this.cmbAnalysisLoadFreq.Size = new System.Drawing.Size(200, 21);
            this.cmbAnalysisLoadFreq.TabIndex = 25;
            // 
            // chkEvidenceOfFrost
            // 
            this.chkEvidenceOfFrost.AutoSize = true;
            this.chkEvidenceOfFrost.Location = new System.Drawing.Point(8, 78);
            this.chkEvidenceOfFrost.Margin = new System.Windows.Forms.Padding(8);
            this.chkEvidenceOfFrost.Name = "chkEvidenceOfFrost";
            this.chkEvidenceOfFrost.Size = new System.Drawing.Size(152, 17);
            this.chkEvidenceOfFrost.TabIndex = 24;
            this.chkEvidenceOfFrost.Text = "Evidence of Frost Damage";
            this.chkEvidenceOfFrost.UseVisualStyleBackColor = true;
            // 
            // tlpTrafficArea
            // 
            this.tlpTrafficArea.AutoSize = true;
            this.tlpTrafficArea.ColumnCount = 2;
            this.tlpTrafficArea.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tlpTrafficArea.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrafficArea.Controls.Add(this.cmbTrafficArea, 1, 0);
            this.tlpTrafficArea.Controls.Add(this.lblTrafficArea, 0, 0);
            this.tlpTrafficArea.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpTrafficArea.Location = new System.Drawing.Point(3, 9);
            this.tlpTrafficArea.Name = "tlpTrafficArea";
            this.tlpTrafficArea.RowCount = 1;
            this.tlpTrafficArea.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrafficArea.Size = new System.Drawing.Size(300, 25);
            this.tlpTrafficArea.TabIndex = 22;
            // 
            // cmbTrafficArea
            // 
            this.cmbTrafficArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTrafficArea.FormattingEnabled = true;
            this.cmbTrafficArea.Location = new System.Drawing.Point(102, 2);
            this.cmbTrafficArea.Margin = new System.Windows.Forms.Padding(2);
            this.cmbTrafficArea.Name = "cmbTrafficArea";
            this.cmbTrafficArea.Size = new System.Drawing.Size(146, 21);
            this.cmbTrafficArea.TabIndex = 11;
            // 
            // lblTrafficArea
            // 
            this.lblTrafficArea.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblTrafficArea.AutoSize = true;
            this.lblTrafficArea.Location = new System.Drawing.Point(37, 6);
            this.lblTrafficArea.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblTrafficArea.Name = "lblTrafficArea";
            this.lblTrafficArea.Size = new System.Drawing.Size(61, 13);
            this.lblTrafficArea.TabIndex = 10;
            this.lblTrafficArea.Text = "Traffic area";
            // 
            // flpStructureCategory
            // 
            this.flpStructureCategory.AutoSize = true;
            this.flpStructureCategory.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpStructureCategory.Location = new System.Drawing.Point(3, 3);
            this.flpStructureCategory.Name = "flpStructureCategory";
            this.flpStructureCategory.Size = new System.Drawing.Size(300, 1);
            this.flpStructureCategory.TabIndex = 21;
            // 
            // grpInspection
            // 
            this.grpInspection.Controls.Add(this.tlpInspectionData);
            this.grpInspection.Location = new System.Drawing.Point(2, 2);
            this.grpInspection.Margin = new System.Windows.Forms.Padding(2);
            this.grpInspection.Name = "grpInspection";
            this.grpInspection.Padding = new System.Windows.Forms.Padding(2);
            this.grpInspection.Size = new System.Drawing.Size(310, 81);
            this.grpInspection.TabIndex = 20;
            this.grpInspection.TabStop = false;
            this.grpInspection.Text = "Inspection Data";
            // 
            // tlpInspectionData
            // 
            this.tlpInspectionData.AutoSize = true;
            this.tlpInspectionData.ColumnCount = 1;
            this.tlpInspectionData.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpInspectionData.Controls.Add(this.flpCondition, 0, 0);
            this.tlpInspectionData.Controls.Add(this.flpSCI, 0, 1);
            this.tlpInspectionData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpInspectionData.Location = new System.Drawing.Point(2, 15);
            this.tlpInspectionData.Name = "tlpInspectionData";
            this.tlpInspectionData.RowCount = 2;
            this.tlpInspectionData.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInspectionData.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInspectionData.Size = new System.Drawing.Size(306, 64);
            this.tlpInspectionData.TabIndex = 23;
            // 
            // flpCondition
            // 
            this.flpCondition.AutoSize = true;
            this.flpCondition.Controls.Add(this.lblConditionPCI);
            this.flpCondition.Controls.Add(this.txtPCI);
            this.flpCondition.Controls.Add(this.lblPercentLoad);
            this.flpCondition.Controls.Add(this.txtPercentLoad);
            this.flpCondition.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpCondition.Location = new System.Drawing.Point(3, 3);
            this.flpCondition.Name = "flpCondition";
            this.flpCondition.Size = new System.Drawing.Size(300, 24);
            this.flpCondition.TabIndex = 22;
            // 
            // lblConditionPCI
            // 
            this.lblConditionPCI.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblConditionPCI.AutoSize = true;
            this.lblConditionPCI.Location = new System.Drawing.Point(2, 5);
            this.lblConditionPCI.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblConditionPCI.Name = "lblConditionPCI";
            this.lblConditionPCI.Size = new System.Drawing.Size(24, 13);
            this.lblConditionPCI.TabIndex = 8;
            this.lblConditionPCI.Text = "PCI";
            // 
            // txtPCI
            // 
            this.txtPCI.Location = new System.Drawing.Point(30, 2);
            this.txtPCI.Margin = new System.Windows.Forms.Padding(2);
            this.txtPCI.Name = "txtPCI";
            this.txtPCI.Size = new System.Drawing.Size(40, 20);
            this.txtPCI.TabIndex = 9;
            // 
            // lblPercentLoad
            // 
            this.lblPercentLoad.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblPercentLoad.AutoSize = true;
            this.lblPercentLoad.Location = new System.Drawing.Point(74, 5);
            this.lblPercentLoad.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblPercentLoad.Name = "lblPercentLoad";
            this.lblPercentLoad.Size = new System.Drawing.Size(117, 13);
            this.lblPercentLoad.TabIndex = 14;
            this.lblPercentLoad.Text = "% Load-related Distress";
            // 
            // txtPercentLoad
            // 
            this.txtPercentLoad.Location = new System.Drawing.Point(195, 2);
            this.txtPercentLoad.Margin = new System.Windows.Forms.Padding(2);
            this.txtPercentLoad.Name = "txtPercentLoad";
            this.txtPercentLoad.Size = new System.Drawing.Size(40, 20);
            this.txtPercentLoad.TabIndex = 15;
            // 
            // flpSCI
            // 
            this.flpSCI.AutoSize = true;
            this.flpSCI.Controls.Add(this.cmdCalculateSCICbCr);
            this.flpSCI.Controls.Add(this.label5);
            this.flpSCI.Controls.Add(this.txtSCI);
            this.flpSCI.Controls.Add(this.label6);
            this.flpSCI.Controls.Add(this.txtCB);
            this.flpSCI.Controls.Add(this.label7);
            this.flpSCI.Controls.Add(this.txtCR);
            this.flpSCI.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpSCI.Location = new System.Drawing.Point(3, 33);
            this.flpSCI.Name = "flpSCI";
            this.flpSCI.Size = new System.Drawing.Size(300, 28);
            this.flpSCI.TabIndex = 22;
            // 
            // cmdCalculateSCICbCr
            // 
            this.cmdCalculateSCICbCr.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdCalculateSCICbCr.Location = new System.Drawing.Point(2, 2);
            this.cmdCalculateSCICbCr.Margin = new System.Windows.Forms.Padding(2);
            this.cmdCalculateSCICbCr.Name = "cmdCalculateSCICbCr";
            this.cmdCalculateSCICbCr.Size = new System.Drawing.Size(66, 21);
            this.cmdCalculateSCICbCr.TabIndex = 22;
            this.cmdCalculateSCICbCr.Text = "Calculate";
            this.cmdCalculateSCICbCr.UseVisualStyleBackColor = true;
            // 
            // label5
            // 
            this.label5.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(73, 6);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(24, 13);
            this.label5.TabIndex = 17;
            this.label5.Text = "SCI";
            // 
            // txtSCI
            // 
            this.txtSCI.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.txtSCI.Enabled = false;
            this.txtSCI.Location = new System.Drawing.Point(103, 3);
            this.txtSCI.Name = "txtSCI";
            this.txtSCI.Size = new System.Drawing.Size(50, 20);
            this.txtSCI.TabIndex = 16;
            this.txtSCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label6
            // 
            this.label6.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(159, 6);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(20, 13);
            this.label6.TabIndex = 18;
            this.label6.Text = "Cb";
            // 
            // txtCB
            // 
            this.txtCB.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.txtCB.Location = new System.Drawing.Point(185, 3);
            this.txtCB.Name = "txtCB";
            this.txtCB.Size = new System.Drawing.Size(40, 20);
            this.txtCB.TabIndex = 19;
            this.txtCB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label7
            // 
            this.label7.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(231, 6);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(17, 13);
            this.label7.TabIndex = 23;
            this.label7.Text = "Cr";
            // 
            // txtCR
            // 
            this.txtCR.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.txtCR.Location = new System.Drawing.Point(254, 3);
            this.txtCR.Name = "txtCR";
            this.txtCR.Size = new System.Drawing.Size(40, 20);
            this.txtCR.TabIndex = 24;
            this.txtCR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // c1pageInventory
            // 
            this.c1pageInventory.Controls.Add(this.tlpInventory);
            this.c1pageInventory.Location = new System.Drawing.Point(1, 24);
            this.c1pageInventory.Name = "c1pageInventory";
            this.c1pageInventory.Size = new System.Drawing.Size(314, 214);
            this.c1pageInventory.TabIndex = 0;
            this.c1pageInventory.Text = "Inventory Properties";
            // 
            // tlpInventory
            // 
            this.tlpInventory.ColumnCount = 1;
            this.tlpInventory.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpInventory.Controls.Add(this.grpSurfaceType, 0, 2);
            this.tlpInventory.Controls.Add(this.grpName, 0, 0);
            this.tlpInventory.Controls.Add(this.grpPavementUse, 0, 1);
            this.tlpInventory.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpInventory.Location = new System.Drawing.Point(0, 0);
            this.tlpInventory.Name = "tlpInventory";
            this.tlpInventory.RowCount = 4;
            this.tlpInventory.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInventory.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInventory.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpInventory.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInventory.Size = new System.Drawing.Size(314, 214);
            this.tlpInventory.TabIndex = 0;
            // 
            // grpSurfaceType
            // 
            this.grpSurfaceType.AutoSize = true;
            this.grpSurfaceType.Controls.Add(this.tlpSurface);
            this.grpSurfaceType.Location = new System.Drawing.Point(2, 133);
            this.grpSurfaceType.Margin = new System.Windows.Forms.Padding(2);
            this.grpSurfaceType.Name = "grpSurfaceType";
            this.grpSurfaceType.Padding = new System.Windows.Forms.Padding(2);
            this.grpSurfaceType.Size = new System.Drawing.Size(308, 75);
            this.grpSurfaceType.TabIndex = 26;
            this.grpSurfaceType.TabStop = false;
            this.grpSurfaceType.Text = "Pavement Surface ";
            // 
            // tlpSurface
            // 
            this.tlpSurface.AutoSize = true;
            this.tlpSurface.ColumnCount = 1;
            this.tlpSurface.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSurface.Controls.Add(this.tlpSurfaceSelection, 0, 1);
            this.tlpSurface.Controls.Add(this.flpSurfaceCategory, 0, 0);
            this.tlpSurface.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpSurface.Location = new System.Drawing.Point(2, 15);
            this.tlpSurface.Name = "tlpSurface";
            this.tlpSurface.RowCount = 2;
            this.tlpSurface.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpSurface.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpSurface.Size = new System.Drawing.Size(304, 58);
            this.tlpSurface.TabIndex = 23;
            // 
            // tlpSurfaceSelection
            // 
            this.tlpSurfaceSelection.AutoSize = true;
            this.tlpSurfaceSelection.ColumnCount = 2;
            this.tlpSurfaceSelection.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpSurfaceSelection.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSurfaceSelection.Controls.Add(this.lblSurfaceType, 0, 0);
            this.tlpSurfaceSelection.Controls.Add(this.cmbSurfaceType, 1, 0);
            this.tlpSurfaceSelection.Location = new System.Drawing.Point(3, 30);
            this.tlpSurfaceSelection.Name = "tlpSurfaceSelection";
            this.tlpSurfaceSelection.RowCount = 1;
            this.tlpSurfaceSelection.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSurfaceSelection.Size = new System.Drawing.Size(298, 25);
            this.tlpSurfaceSelection.TabIndex = 24;
            // 
            // lblSurfaceType
            // 
            this.lblSurfaceType.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblSurfaceType.AutoSize = true;
            this.lblSurfaceType.Location = new System.Drawing.Point(2, 6);
            this.lblSurfaceType.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblSurfaceType.Name = "lblSurfaceType";
            this.lblSurfaceType.Size = new System.Drawing.Size(67, 13);
            this.lblSurfaceType.TabIndex = 4;
            this.lblSurfaceType.Text = "Surface type";
            // 
            // cmbSurfaceType
            // 
            this.cmbSurfaceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSurfaceType.FormattingEnabled = true;
            this.cmbSurfaceType.Location = new System.Drawing.Point(73, 2);
            this.cmbSurfaceType.Margin = new System.Windows.Forms.Padding(2);
            this.cmbSurfaceType.Name = "cmbSurfaceType";
            this.cmbSurfaceType.Size = new System.Drawing.Size(223, 21);
            this.cmbSurfaceType.TabIndex = 5;
            // 
            // flpSurfaceCategory
            // 
            this.flpSurfaceCategory.AutoSize = true;
            this.flpSurfaceCategory.Controls.Add(this.optFlexibleSurface);
            this.flpSurfaceCategory.Controls.Add(this.optRigidSurface);
            this.flpSurfaceCategory.Controls.Add(this.optUnsurfaced);
            this.flpSurfaceCategory.Location = new System.Drawing.Point(3, 3);
            this.flpSurfaceCategory.Name = "flpSurfaceCategory";
            this.flpSurfaceCategory.Size = new System.Drawing.Size(281, 21);
            this.flpSurfaceCategory.TabIndex = 22;
            // 
            // optFlexibleSurface
            // 
            this.optFlexibleSurface.AutoSize = true;
            this.optFlexibleSurface.Location = new System.Drawing.Point(2, 2);
            this.optFlexibleSurface.Margin = new System.Windows.Forms.Padding(2);
            this.optFlexibleSurface.Name = "optFlexibleSurface";
            this.optFlexibleSurface.Size = new System.Drawing.Size(100, 17);
            this.optFlexibleSurface.TabIndex = 18;
            this.optFlexibleSurface.TabStop = true;
            this.optFlexibleSurface.Text = "Flexible Surface";
            this.optFlexibleSurface.UseVisualStyleBackColor = true;
            // 
            // optRigidSurface
            // 
            this.optRigidSurface.AutoSize = true;
            this.optRigidSurface.Location = new System.Drawing.Point(106, 2);
            this.optRigidSurface.Margin = new System.Windows.Forms.Padding(2);
            this.optRigidSurface.Name = "optRigidSurface";
            this.optRigidSurface.Size = new System.Drawing.Size(89, 17);
            this.optRigidSurface.TabIndex = 19;
            this.optRigidSurface.TabStop = true;
            this.optRigidSurface.Text = "Rigid Surface";
            this.optRigidSurface.UseVisualStyleBackColor = true;
            // 
            // optUnsurfaced
            // 
            this.optUnsurfaced.AutoSize = true;
            this.optUnsurfaced.Location = new System.Drawing.Point(199, 2);
            this.optUnsurfaced.Margin = new System.Windows.Forms.Padding(2);
            this.optUnsurfaced.Name = "optUnsurfaced";
            this.optUnsurfaced.Size = new System.Drawing.Size(80, 17);
            this.optUnsurfaced.TabIndex = 20;
            this.optUnsurfaced.TabStop = true;
            this.optUnsurfaced.Text = "Unsurfaced";
            this.optUnsurfaced.UseVisualStyleBackColor = true;
            // 
            // grpName
            // 
            this.grpName.AutoSize = true;
            this.grpName.Controls.Add(this.tlpName);
            this.grpName.Location = new System.Drawing.Point(3, 3);
            this.grpName.Name = "grpName";
            this.grpName.Size = new System.Drawing.Size(304, 46);
            this.grpName.TabIndex = 24;
            this.grpName.TabStop = false;
            this.grpName.Text = "Name";
            // 
            // tlpName
            // 
            this.tlpName.AutoSize = true;
            this.tlpName.ColumnCount = 2;
            this.tlpName.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpName.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpName.Controls.Add(this.cmdRename, 1, 0);
            this.tlpName.Controls.Add(this.txtName, 0, 0);
            this.tlpName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpName.Location = new System.Drawing.Point(3, 16);
            this.tlpName.Name = "tlpName";
            this.tlpName.RowCount = 1;
            this.tlpName.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpName.Size = new System.Drawing.Size(298, 27);
            this.tlpName.TabIndex = 23;
            // 
            // cmdRename
            // 
            this.cmdRename.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdRename.Location = new System.Drawing.Point(231, 2);
            this.cmdRename.Margin = new System.Windows.Forms.Padding(2);
            this.cmdRename.Name = "cmdRename";
            this.cmdRename.Size = new System.Drawing.Size(65, 23);
            this.cmdRename.TabIndex = 17;
            this.cmdRename.Text = "&Rename";
            this.cmdRename.UseVisualStyleBackColor = true;
            this.cmdRename.Visible = false;
            // 
            // txtName
            // 
            this.txtName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtName.Location = new System.Drawing.Point(2, 3);
            this.txtName.Margin = new System.Windows.Forms.Padding(2);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(225, 20);
            this.txtName.TabIndex = 1;
            // 
            // grpPavementUse
            // 
            this.grpPavementUse.AutoSize = true;
            this.grpPavementUse.Controls.Add(this.tlpUse);
            this.grpPavementUse.Location = new System.Drawing.Point(2, 54);
            this.grpPavementUse.Margin = new System.Windows.Forms.Padding(2);
            this.grpPavementUse.Name = "grpPavementUse";
            this.grpPavementUse.Padding = new System.Windows.Forms.Padding(2);
            this.grpPavementUse.Size = new System.Drawing.Size(249, 75);
            this.grpPavementUse.TabIndex = 25;
            this.grpPavementUse.TabStop = false;
            this.grpPavementUse.Text = "Pavement Use";
            // 
            // tlpUse
            // 
            this.tlpUse.AutoSize = true;
            this.tlpUse.ColumnCount = 1;
            this.tlpUse.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpUse.Controls.Add(this.tlpUseSelection, 0, 1);
            this.tlpUse.Controls.Add(this.flpUseCategory, 0, 0);
            this.tlpUse.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpUse.Location = new System.Drawing.Point(2, 15);
            this.tlpUse.Name = "tlpUse";
            this.tlpUse.RowCount = 2;
            this.tlpUse.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpUse.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpUse.Size = new System.Drawing.Size(245, 58);
            this.tlpUse.TabIndex = 23;
            // 
            // tlpUseSelection
            // 
            this.tlpUseSelection.AutoSize = true;
            this.tlpUseSelection.ColumnCount = 2;
            this.tlpUseSelection.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpUseSelection.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpUseSelection.Controls.Add(this.cmbUse, 1, 0);
            this.tlpUseSelection.Controls.Add(this.lblUse, 0, 0);
            this.tlpUseSelection.Location = new System.Drawing.Point(3, 30);
            this.tlpUseSelection.Name = "tlpUseSelection";
            this.tlpUseSelection.RowCount = 1;
            this.tlpUseSelection.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpUseSelection.Size = new System.Drawing.Size(239, 25);
            this.tlpUseSelection.TabIndex = 24;
            // 
            // cmbUse
            // 
            this.cmbUse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUse.FormattingEnabled = true;
            this.cmbUse.Location = new System.Drawing.Point(69, 2);
            this.cmbUse.Margin = new System.Windows.Forms.Padding(2);
            this.cmbUse.Name = "cmbUse";
            this.cmbUse.Size = new System.Drawing.Size(168, 21);
            this.cmbUse.TabIndex = 3;
            // 
            // lblUse
            // 
            this.lblUse.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblUse.AutoSize = true;
            this.lblUse.Location = new System.Drawing.Point(2, 6);
            this.lblUse.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblUse.Name = "lblUse";
            this.lblUse.Size = new System.Drawing.Size(63, 13);
            this.lblUse.TabIndex = 2;
            this.lblUse.Text = "Branch Use";
            // 
            // flpUseCategory
            // 
            this.flpUseCategory.AutoSize = true;
            this.flpUseCategory.Controls.Add(this.optAirfield);
            this.flpUseCategory.Controls.Add(this.optRoadway);
            this.flpUseCategory.Location = new System.Drawing.Point(3, 3);
            this.flpUseCategory.Name = "flpUseCategory";
            this.flpUseCategory.Size = new System.Drawing.Size(134, 21);
            this.flpUseCategory.TabIndex = 22;
            // 
            // optAirfield
            // 
            this.optAirfield.AutoSize = true;
            this.optAirfield.Location = new System.Drawing.Point(2, 2);
            this.optAirfield.Margin = new System.Windows.Forms.Padding(2);
            this.optAirfield.Name = "optAirfield";
            this.optAirfield.Size = new System.Drawing.Size(56, 17);
            this.optAirfield.TabIndex = 20;
            this.optAirfield.TabStop = true;
            this.optAirfield.Text = "Airfield";
            this.optAirfield.UseVisualStyleBackColor = true;
            // 
            // optRoadway
            // 
            this.optRoadway.AutoSize = true;
            this.optRoadway.Location = new System.Drawing.Point(62, 2);
            this.optRoadway.Margin = new System.Windows.Forms.Padding(2);
            this.optRoadway.Name = "optRoadway";
            this.optRoadway.Size = new System.Drawing.Size(70, 17);
            this.optRoadway.TabIndex = 21;
            this.optRoadway.TabStop = true;
            this.optRoadway.Text = "Roadway";
            this.optRoadway.UseVisualStyleBackColor = true;
            // 
            // uscEditFDR
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpAll);
            this.Name = "uscEditFDR";
            this.Size = new System.Drawing.Size(322, 271);
            this.tlpAll.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.c1dtabAll)).EndInit();
            this.c1dtabAll.ResumeLayout(false);
            this.c1PageInspAnalysis.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.grpAnalysisData.ResumeLayout(false);
            this.tlpStructure.ResumeLayout(false);
            this.tlpStructure.PerformLayout();
            this.tlpLoadFrequency.ResumeLayout(false);
            this.tlpLoadFrequency.PerformLayout();
            this.tlpTrafficArea.ResumeLayout(false);
            this.tlpTrafficArea.PerformLayout();
            this.grpInspection.ResumeLayout(false);
            this.grpInspection.PerformLayout();
            this.tlpInspectionData.ResumeLayout(false);
            this.tlpInspectionData.PerformLayout();
            this.flpCondition.ResumeLayout(false);
            this.flpCondition.PerformLayout();
            this.flpSCI.ResumeLayout(false);
            this.flpSCI.PerformLayout();
            this.c1pageInventory.ResumeLayout(false);
            this.tlpInventory.ResumeLayout(false);
            this.tlpInventory.PerformLayout();
            this.grpSurfaceType.ResumeLayout(false);
            this.grpSurfaceType.PerformLayout();
            this.tlpSurface.ResumeLayout(false);
            this.tlpSurface.PerformLayout();
            this.tlpSurfaceSelection.ResumeLayout(false);
            this.tlpSurfaceSelection.PerformLayout();
            this.flpSurfaceCategory.ResumeLayout(false);
            this.flpSurfaceCategory.PerformLayout();
            this.grpName.ResumeLayout(false);
            this.grpName.PerformLayout();
            this.tlpName.ResumeLayout(false);
            this.tlpName.PerformLayout();
            this.grpPavementUse.ResumeLayout(false);
            this.grpPavementUse.PerformLayout();
            this.tlpUse.ResumeLayout(false);
            this.tlpUse.PerformLayout();
            this.tlpUseSelection.ResumeLayout(false);
            this.tlpUseSelection.PerformLayout();
            this.flpUseCategory.ResumeLayout(false);
            this.flpUseCategory.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion

        private TableLayoutPanel tlpAll;
        private C1.Win.C1Command.C1DockingTab c1dtabAll;
        private C1.Win.C1Command.C1DockingTabPage c1pageInventory;
        private TableLayoutPanel tlpInventory;
        internal GroupBox grpSurfaceType;
        internal TableLayoutPanel tlpSurface;
        internal TableLayoutPanel tlpSurfaceSelection;
        internal Label lblSurfaceType;
        internal ComboBox cmbSurfaceType;
        internal FlowLayoutPanel flpSurfaceCategory;
        internal RadioButton optFlexibleSurface;
        internal RadioButton optRigidSurface;
        internal RadioButton optUnsurfaced;
        internal GroupBox grpName;
        internal TableLayoutPanel tlpName;
        internal Button cmdRename;
        internal TextBox txtName;
        internal GroupBox grpPavementUse;
        internal TableLayoutPanel tlpUse;
        internal TableLayoutPanel tlpUseSelection;
        internal ComboBox cmbUse;
        internal Label lblUse;
        internal FlowLayoutPanel flpUseCategory;
        internal RadioButton optAirfield;
        internal RadioButton optRoadway;
        private C1.Win.C1Command.C1DockingTabPage c1PageInspAnalysis;
        private TableLayoutPanel tableLayoutPanel1;
        internal GroupBox grpAnalysisData;
        internal TableLayoutPanel tlpStructure;
        internal TableLayoutPanel tlpLoadFrequency;
        internal Label lblLoadFrequency;
        internal ComboBox cmbAnalysisLoadFreq;
        internal CheckBox chkEvidenceOfFrost;
        internal TableLayoutPanel tlpTrafficArea;
        internal ComboBox cmbTrafficArea;
        internal Label lblTrafficArea;
        internal FlowLayoutPanel flpStructureCategory;
        internal GroupBox grpInspection;
        internal TableLayoutPanel tlpInspectionData;
        internal FlowLayoutPanel flpCondition;
        internal Label lblConditionPCI;
        internal TextBox txtPCI;
        internal Label lblPercentLoad;
        internal TextBox txtPercentLoad;
        internal FlowLayoutPanel flpSCI;
        internal Button cmdCalculateSCICbCr;
        internal Label label5;
        internal TextBox txtSCI;
        internal Label label6;
        internal TextBox txtCB;
        internal Label label7;
        internal TextBox txtCR;
        internal Button cmdRefreshSectionProperties;
    }
}
