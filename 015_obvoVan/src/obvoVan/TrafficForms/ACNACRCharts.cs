/*
 * Shows a window of ACN or ACR charts for traffic vehicles, with option panels, a chart, a results
 * grid and close and debug-spreadsheet buttons. InitializeComponent builds the controls and
 * layout. The main constructor then creates an ACNACRController and an ACNACRFormHelper, binds
 * them, and calls Startup with the controlling traffic and surface type. Most controls are
 * internal or public fields, so other code in the assembly can fill and read them.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;
using SMS04AddIn.UI;
using C1.Win.C1Chart;
using System.Data;
using SMS04AddIn;
using System.Drawing;
using pcToolsCore;
using C1.Win.C1FlexGrid;
using SpreadsheetLight;

namespace obvoVan.TrafficForms
{
    /// <summary>
    /// Top-level form that displays ACN/ACR charts in an interactive form.
    /// </summary>
    public class ACNACRCharts : Form
    {
        #region Designer Generated Code
        /// <summary>
        /// Released by Dispose only when it has been set.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private TableLayoutPanel tableLayoutPanel1;
        private TableLayoutPanel tlpOptionsACN;
        private Label lblStandardLoad;
        private Label lblSubgradeB;
        private Label lblSubgradeA;
        private Label lblSubgradeC;
        private Label lblSubgradeD;
        private Label lblVehicleSelector;
        private TableLayoutPanel tlpMinMaxLoad;
        private Label lblMaxLoadName;
        


        /// <summary>
        /// Chart appearance comes from the serialized PropBag string in the form resources.
        /// </summary>
        public C1.Win.C1Chart.C1Chart ACNACRChart;
        internal Label lblMinLoad;
        internal Label lblMinLoadUnits;
        internal Label lblMaxLoad;
        internal Label lblMaxLoadUnits;
        internal TextBox txtLoad;
        internal C1FlexGrid grdAircraftResults;
        internal RadioButton optFlex;
        internal RadioButton optRigid;
        internal RadioButton optACR;
        internal RadioButton optACN;
        internal RadioButton optCurves;
        internal RadioButton optLines;
        internal ComboBox cboVehicleSelector;
        private Label lblMinLoadName;
        private FlowLayoutPanel flpStandardLoad;
        internal Label lblStandardLoadUnits;
        internal Label lblSubgradeAValue;
        internal Label lblSubgradeBValue;
        internal Label lblSubgradeCValue;
        internal Label lblSubgradeDValue;
        internal GroupBox grpSurfaceType;
        internal GroupBox grpCalculation;
        internal GroupBox grpLineVCurve;
        internal Label lblACNACRHeader;
        internal Button cmdDebugCalc;
        public Button cmdClose;

        /// <summary>
        /// cmdClose is also the form's CancelButton, so pressing Escape closes the form through
        /// this same path.
        /// </summary>
        private void cmdClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Managed components are released only on an explicit dispose; the base form always runs
        /// afterwards.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out an outer table of five rows: vehicle selector, min/max load strip, chart (75%),
        /// results grid (25%) and buttons. ACN, Flexible and Lines start checked.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ACNACRCharts));
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.tlpOptionsACN = new System.Windows.Forms.TableLayoutPanel();
            this.lblSubgradeB = new System.Windows.Forms.Label();
            this.grpCalculation = new System.Windows.Forms.GroupBox();
            this.optACR = new System.Windows.Forms.RadioButton();
            this.optACN = new System.Windows.Forms.RadioButton();
            this.lblStandardLoad = new System.Windows.Forms.Label();
            this.lblSubgradeA = new System.Windows.Forms.Label();
            this.lblSubgradeC = new System.Windows.Forms.Label();
            this.lblSubgradeD = new System.Windows.Forms.Label();
            this.lblACNACRHeader = new System.Windows.Forms.Label();
            this.grpSurfaceType = new System.Windows.Forms.GroupBox();
            this.optFlex = new System.Windows.Forms.RadioButton();
            this.optRigid = new System.Windows.Forms.RadioButton();
            this.grpLineVCurve = new System.Windows.Forms.GroupBox();
            this.optCurves = new System.Windows.Forms.RadioButton();
            this.optLines = new System.Windows.Forms.RadioButton();
            this.flpStandardLoad = new System.Windows.Forms.FlowLayoutPanel();
            this.txtLoad = new System.Windows.Forms.TextBox();
            this.lblStandardLoadUnits = new System.Windows.Forms.Label();
            this.lblSubgradeAValue = new System.Windows.Forms.Label();
            this.lblSubgradeBValue = new System.Windows.Forms.Label();
            this.lblSubgradeCValue = new System.Windows.Forms.Label();
            this.lblSubgradeDValue = new System.Windows.Forms.Label();
            this.cboVehicleSelector = new System.Windows.Forms.ComboBox();
            this.lblVehicleSelector = new System.Windows.Forms.Label();
            this.ACNACRChart = new C1.Win.C1Chart.C1Chart();
            this.tlpMinMaxLoad = new System.Windows.Forms.TableLayoutPanel();
            this.lblMaxLoadName = new System.Windows.Forms.Label();
            this.lblMinLoadName = new System.Windows.Forms.Label();
            this.lblMinLoad = new System.Windows.Forms.Label();
            this.lblMinLoadUnits = new System.Windows.Forms.Label();
            this.lblMaxLoad = new System.Windows.Forms.Label();
            this.lblMaxLoadUnits = new System.Windows.Forms.Label();
            this.grdAircraftResults = new C1.Win.C1FlexGrid.C1FlexGrid();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdDebugCalc = new System.Windows.Forms.Button();
            this.tableLayoutPanel1.SuspendLayout();
            this.tlpOptionsACN.SuspendLayout();
            this.grpCalculation.SuspendLayout();
            this.grpSurfaceType.SuspendLayout();
            this.grpLineVCurve.SuspendLayout();
            this.flpStandardLoad.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ACNACRChart)).BeginInit();
            this.tlpMinMaxLoad.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdAircraftResults)).BeginInit();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 2;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.tlpOptionsACN, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.cboVehicleSelector, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.lblVehicleSelector, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.ACNACRChart, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.tlpMinMaxLoad, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.grdAircraftResults, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.cmdClose, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.cmdDebugCalc, 0, 4);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 5;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 75F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(947, 497);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // tlpOptionsACN
            // 
            this.tlpOptionsACN.ColumnCount = 2;
            this.tlpOptionsACN.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpOptionsACN.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpOptionsACN.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeB, 0, 6);
            this.tlpOptionsACN.Controls.Add(this.grpCalculation, 0, 1);
            this.tlpOptionsACN.Controls.Add(this.lblStandardLoad, 0, 3);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeA, 0, 5);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeC, 0, 7);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeD, 0, 8);
            this.tlpOptionsACN.Controls.Add(this.lblACNACRHeader, 1, 4);
            this.tlpOptionsACN.Controls.Add(this.grpSurfaceType, 0, 0);
            this.tlpOptionsACN.Controls.Add(this.grpLineVCurve, 1, 0);
            this.tlpOptionsACN.Controls.Add(this.flpStandardLoad, 1, 3);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeAValue, 1, 5);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeBValue, 1, 6);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeCValue, 1, 7);
            this.tlpOptionsACN.Controls.Add(this.lblSubgradeDValue, 1, 8);
            this.tlpOptionsACN.Location = new System.Drawing.Point(3, 30);
            this.tlpOptionsACN.Name = "tlpOptionsACN";
            this.tlpOptionsACN.RowCount = 9;
            this.tableLayoutPanel1.SetRowSpan(this.tlpOptionsACN, 2);
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpOptionsACN.Size = new System.Drawing.Size(234, 330);
            this.tlpOptionsACN.TabIndex = 1;
            // 
            // lblSubgradeB
            // 
            this.lblSubgradeB.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgradeB.Location = new System.Drawing.Point(3, 276);
            this.lblSubgradeB.Name = "lblSubgradeB";
            this.lblSubgradeB.Size = new System.Drawing.Size(104, 18);
            this.lblSubgradeB.TabIndex = 3;
            this.lblSubgradeB.Text = "Subgrade Cat. B";
            this.lblSubgradeB.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // grpCalculation
            // 
            this.grpCalculation.Controls.Add(this.optACR);
            this.grpCalculation.Controls.Add(this.optACN);
            this.grpCalculation.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grpCalculation.Location = new System.Drawing.Point(3, 102);
            this.grpCalculation.Name = "grpCalculation";
            this.grpCalculation.Size = new System.Drawing.Size(104, 69);
            this.grpCalculation.TabIndex = 5;
            this.grpCalculation.TabStop = false;
            this.grpCalculation.Text = "Calculate";
            // 
            // optACR
            // 
            this.optACR.AutoSize = true;
            this.optACR.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optACR.Location = new System.Drawing.Point(6, 40);
            this.optACR.Name = "optACR";
            this.optACR.Size = new System.Drawing.Size(47, 17);
            this.optACR.TabIndex = 1;
            this.optACR.Text = "ACR";
            this.optACR.UseVisualStyleBackColor = true;
            // 
            // optACN
            // 
            this.optACN.AutoSize = true;
            this.optACN.Checked = true;
            this.optACN.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optACN.Location = new System.Drawing.Point(6, 20);
            this.optACN.Name = "optACN";
            this.optACN.Size = new System.Drawing.Size(47, 17);
            this.optACN.TabIndex = 0;
            this.optACN.TabStop = true;
            this.optACN.Text = "ACN";
            this.optACN.UseVisualStyleBackColor = true;
            // 
            // lblStandardLoad
            // 
            this.lblStandardLoad.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblStandardLoad.AutoSize = true;
            this.lblStandardLoad.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStandardLoad.Location = new System.Drawing.Point(72, 221);
            this.lblStandardLoad.Name = "lblStandardLoad";
            this.lblStandardLoad.Size = new System.Drawing.Size(35, 13);
            this.lblStandardLoad.TabIndex = 2;
            this.lblStandardLoad.Text = "Load";
            // 
            // lblSubgradeA
            // 
            this.lblSubgradeA.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgradeA.Location = new System.Drawing.Point(3, 258);
            this.lblSubgradeA.Name = "lblSubgradeA";
            this.lblSubgradeA.Size = new System.Drawing.Size(104, 18);
            this.lblSubgradeA.TabIndex = 7;
            this.lblSubgradeA.Text = "Subgrade Cat. A";
            this.lblSubgradeA.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblSubgradeC
            // 
            this.lblSubgradeC.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgradeC.Location = new System.Drawing.Point(3, 294);
            this.lblSubgradeC.Name = "lblSubgradeC";
            this.lblSubgradeC.Size = new System.Drawing.Size(104, 18);
            this.lblSubgradeC.TabIndex = 9;
            this.lblSubgradeC.Text = "Subgrade Cat. C";
            this.lblSubgradeC.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblSubgradeD
            // 
            this.lblSubgradeD.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgradeD.Location = new System.Drawing.Point(3, 312);
            this.lblSubgradeD.Name = "lblSubgradeD";
            this.lblSubgradeD.Size = new System.Drawing.Size(104, 18);
            this.lblSubgradeD.TabIndex = 10;
            this.lblSubgradeD.Text = "Subgrade Cat. D";
            this.lblSubgradeD.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblACNACRHeader
            // 
            this.lblACNACRHeader.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblACNACRHeader.Location = new System.Drawing.Point(113, 245);
            this.lblACNACRHeader.Name = "lblACNACRHeader";
            this.lblACNACRHeader.Size = new System.Drawing.Size(89, 13);
            this.lblACNACRHeader.TabIndex = 12;
            this.lblACNACRHeader.Text = "ACN";
            this.lblACNACRHeader.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // grpSurfaceType
            // 
            this.grpSurfaceType.Controls.Add(this.optFlex);
            this.grpSurfaceType.Controls.Add(this.optRigid);
            this.grpSurfaceType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpSurfaceType.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grpSurfaceType.Location = new System.Drawing.Point(3, 3);
            this.grpSurfaceType.Name = "grpSurfaceType";
            this.grpSurfaceType.Size = new System.Drawing.Size(104, 93);
            this.grpSurfaceType.TabIndex = 11;
            this.grpSurfaceType.TabStop = false;
            this.grpSurfaceType.Text = "Surface Type";
            // 
            // optFlex
            // 
            this.optFlex.AutoSize = true;
            this.optFlex.Checked = true;
            this.optFlex.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optFlex.Location = new System.Drawing.Point(6, 19);
            this.optFlex.Name = "optFlex";
            this.optFlex.Size = new System.Drawing.Size(60, 17);
            this.optFlex.TabIndex = 1;
            this.optFlex.TabStop = true;
            this.optFlex.Text = "Flexible";
            this.optFlex.UseVisualStyleBackColor = true;
            // 
            // optRigid
            // 
            this.optRigid.AutoSize = true;
            this.optRigid.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optRigid.Location = new System.Drawing.Point(6, 42);
            this.optRigid.Name = "optRigid";
            this.optRigid.Size = new System.Drawing.Size(49, 17);
            this.optRigid.TabIndex = 0;
            this.optRigid.Text = "Rigid";
            this.optRigid.UseVisualStyleBackColor = true;
            // 
            // grpLineVCurve
            // 
            this.grpLineVCurve.Controls.Add(this.optCurves);
            this.grpLineVCurve.Controls.Add(this.optLines);
            this.grpLineVCurve.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpLineVCurve.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grpLineVCurve.Location = new System.Drawing.Point(113, 3);
            this.grpLineVCurve.Name = "grpLineVCurve";
            this.grpLineVCurve.Size = new System.Drawing.Size(121, 93);
            this.grpLineVCurve.TabIndex = 13;
            this.grpLineVCurve.TabStop = false;
            this.grpLineVCurve.Text = "Display";
            // 
            // optCurves
            // 
            this.optCurves.AutoSize = true;
            this.optCurves.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optCurves.Location = new System.Drawing.Point(6, 42);
            this.optCurves.Name = "optCurves";
            this.optCurves.Size = new System.Drawing.Size(58, 17);
            this.optCurves.TabIndex = 1;
            this.optCurves.Text = "Curves";
            this.optCurves.UseVisualStyleBackColor = true;
            // 
            // optLines
            // 
            this.optLines.AutoSize = true;
            this.optLines.Checked = true;
            this.optLines.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optLines.Location = new System.Drawing.Point(6, 19);
            this.optLines.Name = "optLines";
            this.optLines.Size = new System.Drawing.Size(50, 17);
            this.optLines.TabIndex = 0;
            this.optLines.TabStop = true;
            this.optLines.Text = "Lines";
            this.optLines.UseVisualStyleBackColor = true;
            // 
            // flpStandardLoad
            // 
            this.flpStandardLoad.Controls.Add(this.txtLoad);
            this.flpStandardLoad.Controls.Add(this.lblStandardLoadUnits);
            this.flpStandardLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpStandardLoad.Location = new System.Drawing.Point(113, 213);
            this.flpStandardLoad.Name = "flpStandardLoad";
            this.flpStandardLoad.Size = new System.Drawing.Size(121, 29);
            this.flpStandardLoad.TabIndex = 14;
            // 
            // txtLoad
            // 
            this.txtLoad.Location = new System.Drawing.Point(3, 3);
            this.txtLoad.Name = "txtLoad";
            this.txtLoad.Size = new System.Drawing.Size(53, 20);
            this.txtLoad.TabIndex = 2;
            // 
            // lblStandardLoadUnits
            // 
            this.lblStandardLoadUnits.Location = new System.Drawing.Point(62, 0);
            this.lblStandardLoadUnits.Name = "lblStandardLoadUnits";
            this.lblStandardLoadUnits.Size = new System.Drawing.Size(45, 18);
            this.lblStandardLoadUnits.TabIndex = 11;
            this.lblStandardLoadUnits.Text = "tonnes";
            this.lblStandardLoadUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSubgradeAValue
            // 
            this.lblSubgradeAValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSubgradeAValue.Location = new System.Drawing.Point(113, 258);
            this.lblSubgradeAValue.Name = "lblSubgradeAValue";
            this.lblSubgradeAValue.Size = new System.Drawing.Size(56, 18);
            this.lblSubgradeAValue.TabIndex = 15;
            this.lblSubgradeAValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSubgradeBValue
            // 
            this.lblSubgradeBValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSubgradeBValue.Location = new System.Drawing.Point(113, 276);
            this.lblSubgradeBValue.Name = "lblSubgradeBValue";
            this.lblSubgradeBValue.Size = new System.Drawing.Size(56, 18);
            this.lblSubgradeBValue.TabIndex = 16;
            this.lblSubgradeBValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSubgradeCValue
            // 
            this.lblSubgradeCValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSubgradeCValue.Location = new System.Drawing.Point(113, 294);
            this.lblSubgradeCValue.Name = "lblSubgradeCValue";
            this.lblSubgradeCValue.Size = new System.Drawing.Size(56, 18);
            this.lblSubgradeCValue.TabIndex = 17;
            this.lblSubgradeCValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSubgradeDValue
            // 
            this.lblSubgradeDValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSubgradeDValue.Location = new System.Drawing.Point(113, 312);
            this.lblSubgradeDValue.Name = "lblSubgradeDValue";
            this.lblSubgradeDValue.Size = new System.Drawing.Size(56, 18);
            this.lblSubgradeDValue.TabIndex = 18;
            this.lblSubgradeDValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cboVehicleSelector
            // 
            this.cboVehicleSelector.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cboVehicleSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboVehicleSelector.FormattingEnabled = true;
            this.cboVehicleSelector.Location = new System.Drawing.Point(243, 3);
            this.cboVehicleSelector.Name = "cboVehicleSelector";
            this.cboVehicleSelector.Size = new System.Drawing.Size(701, 21);
            this.cboVehicleSelector.TabIndex = 2;
            // 
            // lblVehicleSelector
            // 
            this.lblVehicleSelector.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblVehicleSelector.AutoSize = true;
            this.lblVehicleSelector.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVehicleSelector.Location = new System.Drawing.Point(188, 7);
            this.lblVehicleSelector.Name = "lblVehicleSelector";
            this.lblVehicleSelector.Size = new System.Drawing.Size(49, 13);
            this.lblVehicleSelector.TabIndex = 3;
            this.lblVehicleSelector.Text = "Vehicle";
            // 
            // ACNACRChart
            // 
            this.ACNACRChart.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ACNACRChart.Interaction.Enabled = true;
            this.ACNACRChart.Location = new System.Drawing.Point(243, 54);
            this.ACNACRChart.Name = "ACNACRChart";
            this.ACNACRChart.PropBag = resources.GetString("ACNACRChart.PropBag");
            this.ACNACRChart.Size = new System.Drawing.Size(701, 306);
            this.ACNACRChart.TabIndex = 0;
            // 
            // tlpMinMaxLoad
            // 
            this.tlpMinMaxLoad.AutoSize = true;
            this.tlpMinMaxLoad.ColumnCount = 8;
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 94.11765F));
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMinMaxLoad.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.882353F));
            this.tlpMinMaxLoad.Controls.Add(this.lblMaxLoadName, 4, 0);
            this.tlpMinMaxLoad.Controls.Add(this.lblMinLoadName, 1, 0);
            this.tlpMinMaxLoad.Controls.Add(this.lblMinLoad, 2, 0);
            this.tlpMinMaxLoad.Controls.Add(this.lblMinLoadUnits, 3, 0);
            this.tlpMinMaxLoad.Controls.Add(this.lblMaxLoad, 5, 0);
            this.tlpMinMaxLoad.Controls.Add(this.lblMaxLoadUnits, 6, 0);
            this.tlpMinMaxLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMinMaxLoad.Location = new System.Drawing.Point(243, 30);
            this.tlpMinMaxLoad.Name = "tlpMinMaxLoad";
            this.tlpMinMaxLoad.RowCount = 1;
            this.tlpMinMaxLoad.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMinMaxLoad.Size = new System.Drawing.Size(701, 18);
            this.tlpMinMaxLoad.TabIndex = 12;
            // 
            // lblMaxLoadName
            // 
            this.lblMaxLoadName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMaxLoadName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMaxLoadName.Location = new System.Drawing.Point(481, 0);
            this.lblMaxLoadName.Name = "lblMaxLoadName";
            this.lblMaxLoadName.Size = new System.Drawing.Size(92, 18);
            this.lblMaxLoadName.TabIndex = 7;
            this.lblMaxLoadName.Text = "Max Load:";
            this.lblMaxLoadName.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblMinLoadName
            // 
            this.lblMinLoadName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMinLoadName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMinLoadName.Location = new System.Drawing.Point(306, 0);
            this.lblMinLoadName.Name = "lblMinLoadName";
            this.lblMinLoadName.Size = new System.Drawing.Size(74, 18);
            this.lblMinLoadName.TabIndex = 8;
            this.lblMinLoadName.Text = "Min Load:";
            this.lblMinLoadName.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblMinLoad
            // 
            this.lblMinLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMinLoad.Location = new System.Drawing.Point(386, 0);
            this.lblMinLoad.Name = "lblMinLoad";
            this.lblMinLoad.Size = new System.Drawing.Size(41, 18);
            this.lblMinLoad.TabIndex = 9;
            this.lblMinLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblMinLoadUnits
            // 
            this.lblMinLoadUnits.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMinLoadUnits.Location = new System.Drawing.Point(433, 0);
            this.lblMinLoadUnits.Name = "lblMinLoadUnits";
            this.lblMinLoadUnits.Size = new System.Drawing.Size(42, 18);
            this.lblMinLoadUnits.TabIndex = 10;
            this.lblMinLoadUnits.Text = "tonnes";
            this.lblMinLoadUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblMaxLoad
            // 
            this.lblMaxLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMaxLoad.Location = new System.Drawing.Point(579, 0);
            this.lblMaxLoad.Name = "lblMaxLoad";
            this.lblMaxLoad.Size = new System.Drawing.Size(52, 18);
            this.lblMaxLoad.TabIndex = 11;
            this.lblMaxLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblMaxLoadUnits
            // 
            this.lblMaxLoadUnits.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMaxLoadUnits.Location = new System.Drawing.Point(637, 0);
            this.lblMaxLoadUnits.Name = "lblMaxLoadUnits";
            this.lblMaxLoadUnits.Size = new System.Drawing.Size(42, 18);
            this.lblMaxLoadUnits.TabIndex = 12;
            this.lblMaxLoadUnits.Text = "tonnes";
            this.lblMaxLoadUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // grdAircraftResults
            // 
            this.grdAircraftResults.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill;
            this.grdAircraftResults.ColumnInfo = resources.GetString("grdAircraftResults.ColumnInfo");
            this.tableLayoutPanel1.SetColumnSpan(this.grdAircraftResults, 2);
            this.grdAircraftResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdAircraftResults.Location = new System.Drawing.Point(3, 366);
            this.grdAircraftResults.Name = "grdAircraftResults";
            this.grdAircraftResults.Rows.DefaultSize = 19;
            this.grdAircraftResults.Size = new System.Drawing.Size(941, 98);
            this.grdAircraftResults.TabIndex = 13;
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdClose.Location = new System.Drawing.Point(869, 470);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(75, 23);
            this.cmdClose.TabIndex = 26;
            this.cmdClose.Text = "Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            // 
            // cmdDebugCalc
            // 
            this.cmdDebugCalc.Location = new System.Drawing.Point(3, 470);
            this.cmdDebugCalc.Name = "cmdDebugCalc";
            this.cmdDebugCalc.Size = new System.Drawing.Size(187, 23);
            this.cmdDebugCalc.TabIndex = 27;
            this.cmdDebugCalc.Text = "Generate Debug Spreadsheet";
            this.cmdDebugCalc.UseVisualStyleBackColor = true;
            // 
            // ACNACRCharts
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cmdClose;
            this.ClientSize = new System.Drawing.Size(947, 497);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "ACNACRCharts";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "ACN/ACR Charts";
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.tlpOptionsACN.ResumeLayout(false);
            this.tlpOptionsACN.PerformLayout();
            this.grpCalculation.ResumeLayout(false);
            this.grpCalculation.PerformLayout();
            this.grpSurfaceType.ResumeLayout(false);
            this.grpSurfaceType.PerformLayout();
            this.grpLineVCurve.ResumeLayout(false);
            this.grpLineVCurve.PerformLayout();
            this.flpStandardLoad.ResumeLayout(false);
            this.flpStandardLoad.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ACNACRChart)).EndInit();
            this.tlpMinMaxLoad.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdAircraftResults)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Create a new default form.
        /// </summary>
        public ACNACRCharts() : this((ITrafficItem)null, true)
        {
        }
        /// <summary>
        /// Load in the user interface.
        /// </summary>
        public ACNACRCharts(string dummy)
        {
            // Builds only the controls; no controller or helper is created, so nothing fills them.
            this.InitializeComponent();
        }

        /// <summary>
        /// Create an instance of this form and convert the data to results that can be used to create an ACN/ACR chart.
        /// </summary>        
        /// <param name="controllingTraffic">Traffic that is controlling the process -- can be null</param>
        /// <param name="surfaceTypeIsFlexible">Whether or not this defaults to a flexible (true) or rigid (false)
        /// display.</param>
        public ACNACRCharts(ITrafficItem controllingTraffic, bool surfaceTypeIsFlexible=true)
        {
            // Controls must exist before the helper is created, because the helper receives this
            // form.
            this.InitializeComponent();

            //instantiate controller and add form binding
            ACNACRController controller = new ACNACRController();
            ACNACRFormHelper helper = new ACNACRFormHelper(controller, this, this.cmdClose);
            // The binding is registered before Startup runs.
            controller.AddBinding(helper);

            //run start up method to initialize the form with the controlling traffic and then show form
            helper.Startup(controllingTraffic, surfaceTypeIsFlexible);
        }
    }
}
