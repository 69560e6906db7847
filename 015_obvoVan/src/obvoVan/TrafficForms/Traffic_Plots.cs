/*
 * Shows a chart window for traffic results, with a Setup tab of pavement inputs on the left and
 * buttons below that switch the result strip under the chart. The constructor builds the controls
 * and stores the controller. It then calls Binding, which picks the rigid or flexible setup panel
 * from the controller's category flags, removes the Vehicles tab for mixed patterns and sets the
 * chart title through Header. The three plot buttons each show one result strip and hide the other
 * two. They also show or hide the pass-level panel inside whichever setup panel matches the
 * pavement category. The controller is the only data source read in this file.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using pcToolsCore;

namespace obvoVan.TrafficForms
{
    public class Traffic_Plots : System.Windows.Forms.Form
	{
		#region Declarations
        
        /// <summary>
        /// Assigned once in the constructor and read by Binding, Header and the plot buttons for
        /// category flags, subgrade type and traffic names and passes.
        /// </summary>
        private TrafficController controller;
        /// <summary>
        /// Created in the constructor over the controller, with an empty data member.
        /// </summary>
        private System.Windows.Forms.BindingSource aBinding;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Most chart settings come from the serialized property bag in the form resources; code
        /// here sets only the header text.
        /// </summary>
        private C1.Win.C1Chart.C1Chart trafficChart;
        private System.Windows.Forms.TextBox slabThicknessTextBox;
        private System.Windows.Forms.Label slabThicknessUnitLabel;
        private System.Windows.Forms.Label slabThicknessLabel;
        private System.Windows.Forms.Label pavementTypeRigidLabel;
        private System.Windows.Forms.Panel rigidPanel;
        /// <summary>
        /// Holds two fixed entries added by the designer; nothing in this file reads its selection.
        /// </summary>
        private System.Windows.Forms.ListBox designCriteriaListBox;
        private System.Windows.Forms.Label designCriteriaLabel;
        private System.Windows.Forms.TextBox poissonRatioTextBox;
        private System.Windows.Forms.Label poissonRatioLabel;
        private System.Windows.Forms.TextBox modulusTextBox;
        private System.Windows.Forms.Label modulusLabel;
        private System.Windows.Forms.Label modulusUnitLabel;
        private System.Windows.Forms.TextBox subgStrengthTextBox;
        private System.Windows.Forms.Label subgStrengthLabel;
        private System.Windows.Forms.Label subgStrengthUnitLabel;
        private System.Windows.Forms.TextBox flexuralStrengthTextBox;
        private System.Windows.Forms.Label flexuralStrengthLabel;
        private System.Windows.Forms.Label flexuralStrengthUnitLabel;
        private System.Windows.Forms.Panel flexiblePanel;
        private System.Windows.Forms.TextBox subgCBRTextBox;
        private System.Windows.Forms.Label subgCBRLabel;
        private System.Windows.Forms.TextBox baseThicknessTextBox;
        private System.Windows.Forms.Label baseThicknessLabel;
        private System.Windows.Forms.Label baseThicknessUnitLabel;
        private System.Windows.Forms.TextBox asphaltThicknessTextBox;
        private System.Windows.Forms.Label flexibleLabel;
        private System.Windows.Forms.Label asphaltThicknessLabel;
        private System.Windows.Forms.Label asphaltThicknessUnitLabel;
        private System.Windows.Forms.Button applyButton;
        private System.Windows.Forms.Button resetButton;
        /// <summary>
        /// Hosts the chart plus three result strips that all sit at y 392, so they overlap; the
        /// plot button handlers keep just one of them visible.
        /// </summary>
        private System.Windows.Forms.Panel graphPanel;
        private System.Windows.Forms.Panel buttonPanel;
        private System.Windows.Forms.Button percentDamageButton;
        private System.Windows.Forms.Button allowablePassesButton;
        private System.Windows.Forms.Button mobilityButton;
        private System.Windows.Forms.Button exitButton;
        private System.Windows.Forms.Button reportButton;
        private System.Windows.Forms.Panel allowablePassesPanel;
        private System.Windows.Forms.TextBox allowablePassesPassesTextbox;
        private System.Windows.Forms.Label allowablePassesPassesLabel;
        private System.Windows.Forms.TextBox allowablePassesACNPCNTextBox;
        private System.Windows.Forms.Label allowablePassesACNPCNLabel;
        /// <summary>
        /// Nested inside rigidPanel, so it can only appear while rigidPanel itself is visible.
        /// </summary>
        private System.Windows.Forms.Panel rigidPassPanel;
        private System.Windows.Forms.TextBox rigidPassLevel4TextBox;
        private System.Windows.Forms.Label rigidPassLevel4Label;
        private System.Windows.Forms.TextBox rigidPassLevel3TextBox;
        private System.Windows.Forms.Label rigidPassLevel3Label;
        private System.Windows.Forms.TextBox rigidPassLevel2TextBox;
        private System.Windows.Forms.Label rigidPassLevel2Label;
        private System.Windows.Forms.TextBox rigidPassLevel1TextBox;
        private System.Windows.Forms.Label rigidPassLevel1Label;
        /// <summary>
        /// Nested inside flexiblePanel, so setting it visible has no effect while flexiblePanel is
        /// hidden.
        /// </summary>
        private System.Windows.Forms.Panel flexiblePassPanel;
        private System.Windows.Forms.TextBox flexiblePassLevel4TextBox;
        private System.Windows.Forms.Label flexiblePassLevel4Label;
        private System.Windows.Forms.TextBox flexiblePassLevel3TextBox;
        private System.Windows.Forms.Label flexiblePassLevel3Label;
        private System.Windows.Forms.TextBox flexiblePassLevel2TextBox;
        private System.Windows.Forms.Label flexiblePassLevel2Label;
        private System.Windows.Forms.TextBox flexiblePassLevel1TextBox;
        private System.Windows.Forms.Label flexiblePassLevel1Label;
        private System.Windows.Forms.Panel percentDamagePanel;
        private System.Windows.Forms.TextBox percentDamagePercentLife1Textbox;
        private System.Windows.Forms.Label percentDamagePercentLifeLabel;
        private System.Windows.Forms.TextBox percentDamageACNPCNTextBox;
        private System.Windows.Forms.Label percentDamageACNPCNLabel;
        private System.Windows.Forms.TextBox percentDamagePercentLife4Textbox;
        private System.Windows.Forms.TextBox percentDamagePercentLife3Textbox;
        private System.Windows.Forms.TextBox percentDamagePercentLife2Textbox;
        private System.Windows.Forms.Panel mobilityPanel;
        private System.Windows.Forms.TextBox mobilityMobilityPCN4TextBox;
        private System.Windows.Forms.TextBox mobilityMobilityPCN3TextBox;
        private System.Windows.Forms.TextBox mobilityMobilityPCN2TextBox;
        private System.Windows.Forms.TextBox mobilityMobilityPCN1TextBox;
        private System.Windows.Forms.Label mobilityMobilityPCNLabel;
        private System.Windows.Forms.TextBox mobilityPCNTextBox;
        private System.Windows.Forms.Label mobilityPCNLabel;
        private System.Windows.Forms.TabControl adminTabControl;
        private System.Windows.Forms.TabPage setupTabPage;
        private System.Windows.Forms.TabPage vehicleTabPage;
        /// <summary>
        /// In non-mixed patterns its selection feeds the chart title; the designer adds no items to
        /// it.
        /// </summary>
        private System.Windows.Forms.ListBox vehicleListBox;
        private System.Windows.Forms.ToolTip toolTip;
        #endregion

        #region Constructor

        /// <summary>
        /// InitializeComponent must run first because Binding touches controls, and controller must
        /// be set before Binding reads its flags. A null controller makes Binding throw when it
        /// reads the first flag.
        /// </summary>
        public Traffic_Plots(TrafficController c)
        {
            InitializeComponent();
            this.controller = c;
            this.aBinding = new BindingSource(controller, "");
            Binding();
        }

        private void Binding()
        {
            // Both setup panels sit at (1,0), so if both flags were true they would overlap; if
            // neither is true, no setup panel is shown.
            this.rigidPanel.Visible = controller.rigidPavementSurfaceCategory;
            this.flexiblePanel.Visible = controller.flexiblePavementSurfaceCategory;
            // Makes allowable passes the starting view, because the designer leaves all three
            // strips hidden.
            this.allowablePassesPanel.Visible = true;
            if(controller.PatternTypeIsMixed)
            {
                // With the tab removed, the vehicle list cannot be reached, and Header takes its
                // traffic name from the controller instead.
                this.adminTabControl.TabPages.Remove(this.vehicleTabPage);
            }
            // The title is built only here. Binding runs right after InitializeComponent, so the
            // vehicle list has no items yet. In a non-mixed pattern the title therefore ends after
            // "Subgrade, ".
            this.trafficChart.Header.Text = Header();            
        }
        #endregion

        #region Events handlers

        private void resetButton_Click(object sender, System.EventArgs e)
        {

        }

        private void applyButton_Click(object sender, System.EventArgs e)
        {

        }

        /// <summary>
        /// For the rigid category this shows rigidPassPanel; in every other case it shows
        /// flexiblePassPanel.
        /// </summary>
        private void percentDamage_Click(object sender, System.EventArgs e)
        {
            this.percentDamagePanel.Visible = true;
            this.mobilityPanel.Visible = false;
            this.allowablePassesPanel.Visible = false;
            if (controller.rigidPavementSurfaceCategory)
            {
                this.rigidPassPanel.Visible = true;
            }
            else
            {
                this.flexiblePassPanel.Visible = true;
            }
        }

        /// <summary>
        /// Hides the pass-level panel that the other two plot buttons may have shown.
        /// </summary>
        private void allowablePassesButton_Click(object sender, System.EventArgs e)
        {
            this.allowablePassesPanel.Visible = true;
            this.percentDamagePanel.Visible = false;
            this.mobilityPanel.Visible = false;
            if (controller.rigidPavementSurfaceCategory)
            {
                this.rigidPassPanel.Visible = false;
            }
            else
            {
                this.flexiblePassPanel.Visible = false;
            }
        }

        /// <summary>
        /// Uses the same panel logic as the percent damage button, but shows the mobility strip
        /// instead.
        /// </summary>
        private void mobilityButton_Click(object sender, System.EventArgs e)
        {
            this.mobilityPanel.Visible = true;
            this.allowablePassesPanel.Visible = false;
            this.percentDamagePanel.Visible = false;
            if (controller.rigidPavementSurfaceCategory)
            {
                this.rigidPassPanel.Visible = true;
            }
            else
            {
                this.flexiblePassPanel.Visible = true;
            }
        }

        private void reportButton_Click(object sender, System.EventArgs e)
        {
        }

        private void exitButton_Click(object sender, System.EventArgs e)
        {
            // Setting DialogResult lets a caller that used ShowDialog receive OK.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
        #endregion

        /// <summary>
        /// Builds a two-line title from the pavement category, subgrade and controlling traffic.
        /// Rigid takes precedence over flexible if both flags are set. For example, rigid pavement
        /// with subgrade "CH", a mixed pattern, traffic "X" and 1000 passes gives "Rigid
        /// Pavement\n\"CH\" Subgrade, X, 1000 Pass(es)".
        /// </summary>
        private string Header()
        {
            string pavementType = "";
            if (controller.rigidPavementSurfaceCategory == true)
            {
                pavementType = "Rigid ";
            }
            else if(controller.flexiblePavementSurfaceCategory == true)
            {
                pavementType = "Flexible ";
            }
            else
            {
                pavementType = "Unsurfaced";
            }
            pavementType += "Pavement\n";

            pavementType += "\"" + controller.subgradeType + "\" Subgrade, ";
            if (controller.PatternTypeIsMixed)
            {
                pavementType += controller.getControllingTrafficName() + ", ";
                pavementType += controller.GetControllingTrafficPasses() + " Pass(es)";
            }
            else
            {
                // If nothing is selected, no traffic name or passes are appended.
                if (this.vehicleListBox.SelectedItem != null)
                {
                    // With no ValueMember set, SelectedValue is the selected item itself. Its
                    // string is used both as the displayed name and as the key passed to
                    // GetSelectedTrafficPasses.
                    pavementType += this.vehicleListBox.SelectedValue?.ToString() + ", ";
                    pavementType += controller.GetSelectedTrafficPasses(this.vehicleListBox.SelectedValue.ToString()) + " Pass(es)";
                }
            }
            return pavementType;
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Only a disposing call releases components, which holds the tooltip; a finalizer call
            // goes straight to the base class.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Traffic_Plots));
            this.trafficChart = new C1.Win.C1Chart.C1Chart();
            this.applyButton = new System.Windows.Forms.Button();
            this.resetButton = new System.Windows.Forms.Button();
            this.rigidPanel = new System.Windows.Forms.Panel();
            this.rigidPassPanel = new System.Windows.Forms.Panel();
            this.rigidPassLevel4TextBox = new System.Windows.Forms.TextBox();
            this.rigidPassLevel4Label = new System.Windows.Forms.Label();
            this.rigidPassLevel3TextBox = new System.Windows.Forms.TextBox();
            this.rigidPassLevel3Label = new System.Windows.Forms.Label();
            this.rigidPassLevel2TextBox = new System.Windows.Forms.TextBox();
            this.rigidPassLevel2Label = new System.Windows.Forms.Label();
            this.rigidPassLevel1TextBox = new System.Windows.Forms.TextBox();
            this.rigidPassLevel1Label = new System.Windows.Forms.Label();
            this.designCriteriaListBox = new System.Windows.Forms.ListBox();
            this.designCriteriaLabel = new System.Windows.Forms.Label();
            this.poissonRatioTextBox = new System.Windows.Forms.TextBox();
            this.poissonRatioLabel = new System.Windows.Forms.Label();
            this.modulusTextBox = new System.Windows.Forms.TextBox();
            this.modulusLabel = new System.Windows.Forms.Label();
            this.modulusUnitLabel = new System.Windows.Forms.Label();
            this.subgStrengthTextBox = new System.Windows.Forms.TextBox();
            this.subgStrengthLabel = new System.Windows.Forms.Label();
            this.subgStrengthUnitLabel = new System.Windows.Forms.Label();
            this.flexuralStrengthTextBox = new System.Windows.Forms.TextBox();
            this.flexuralStrengthLabel = new System.Windows.Forms.Label();
            this.flexuralStrengthUnitLabel = new System.Windows.Forms.Label();
            this.slabThicknessTextBox = new System.Windows.Forms.TextBox();
            this.pavementTypeRigidLabel = new System.Windows.Forms.Label();
            this.slabThicknessLabel = new System.Windows.Forms.Label();
            this.slabThicknessUnitLabel = new System.Windows.Forms.Label();
            this.flexiblePanel = new System.Windows.Forms.Panel();
            this.flexiblePassPanel = new System.Windows.Forms.Panel();
            this.flexiblePassLevel4TextBox = new System.Windows.Forms.TextBox();
            this.flexiblePassLevel4Label = new System.Windows.Forms.Label();
            this.flexiblePassLevel3TextBox = new System.Windows.Forms.TextBox();
            this.flexiblePassLevel3Label = new System.Windows.Forms.Label();
            this.flexiblePassLevel2TextBox = new System.Windows.Forms.TextBox();
            this.flexiblePassLevel2Label = new System.Windows.Forms.Label();
            this.flexiblePassLevel1TextBox = new System.Windows.Forms.TextBox();
            this.flexiblePassLevel1Label = new System.Windows.Forms.Label();
            this.subgCBRTextBox = new System.Windows.Forms.TextBox();
            this.subgCBRLabel = new System.Windows.Forms.Label();
            this.baseThicknessTextBox = new System.Windows.Forms.TextBox();
            this.baseThicknessLabel = new System.Windows.Forms.Label();
            this.baseThicknessUnitLabel = new System.Windows.Forms.Label();
            this.asphaltThicknessTextBox = new System.Windows.Forms.TextBox();
            this.flexibleLabel = new System.Windows.Forms.Label();
            this.asphaltThicknessLabel = new System.Windows.Forms.Label();
            this.asphaltThicknessUnitLabel = new System.Windows.Forms.Label();
            this.graphPanel = new System.Windows.Forms.Panel();
            this.mobilityPanel = new System.Windows.Forms.Panel();
            this.mobilityMobilityPCN4TextBox = new System.Windows.Forms.TextBox();
            this.mobilityMobilityPCN3TextBox = new System.Windows.Forms.TextBox();
            this.mobilityMobilityPCN2TextBox = new System.Windows.Forms.TextBox();
            this.mobilityMobilityPCN1TextBox = new System.Windows.Forms.TextBox();
            this.mobilityMobilityPCNLabel = new System.Windows.Forms.Label();
            this.mobilityPCNTextBox = new System.Windows.Forms.TextBox();
            this.mobilityPCNLabel = new System.Windows.Forms.Label();
            this.percentDamagePanel = new System.Windows.Forms.Panel();
            this.percentDamagePercentLife4Textbox = new System.Windows.Forms.TextBox();
            this.percentDamagePercentLife3Textbox = new System.Windows.Forms.TextBox();
            this.percentDamagePercentLife2Textbox = new System.Windows.Forms.TextBox();
            this.percentDamagePercentLife1Textbox = new System.Windows.Forms.TextBox();
            this.percentDamagePercentLifeLabel = new System.Windows.Forms.Label();
            this.percentDamageACNPCNTextBox = new System.Windows.Forms.TextBox();
            this.percentDamageACNPCNLabel = new System.Windows.Forms.Label();
            this.allowablePassesPanel = new System.Windows.Forms.Panel();
            this.allowablePassesPassesTextbox = new System.Windows.Forms.TextBox();
            this.allowablePassesPassesLabel = new System.Windows.Forms.Label();
            this.allowablePassesACNPCNTextBox = new System.Windows.Forms.TextBox();
            this.allowablePassesACNPCNLabel = new System.Windows.Forms.Label();
            this.buttonPanel = new System.Windows.Forms.Panel();
            this.exitButton = new System.Windows.Forms.Button();
            this.reportButton = new System.Windows.Forms.Button();
            this.mobilityButton = new System.Windows.Forms.Button();
            this.percentDamageButton = new System.Windows.Forms.Button();
            this.allowablePassesButton = new System.Windows.Forms.Button();
            this.adminTabControl = new System.Windows.Forms.TabControl();
            this.setupTabPage = new System.Windows.Forms.TabPage();
            this.vehicleTabPage = new System.Windows.Forms.TabPage();
            this.vehicleListBox = new System.Windows.Forms.ListBox();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.trafficChart)).BeginInit();
            this.rigidPanel.SuspendLayout();
            this.rigidPassPanel.SuspendLayout();
            this.flexiblePanel.SuspendLayout();
            this.flexiblePassPanel.SuspendLayout();
            this.graphPanel.SuspendLayout();
            this.mobilityPanel.SuspendLayout();
            this.percentDamagePanel.SuspendLayout();
            this.allowablePassesPanel.SuspendLayout();
            this.buttonPanel.SuspendLayout();
            this.adminTabControl.SuspendLayout();
            this.setupTabPage.SuspendLayout();
            this.vehicleTabPage.SuspendLayout();
            this.SuspendLayout();
            // 
            // trafficChart
            // 
            this.trafficChart.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            |System.Windows.Forms.AnchorStyles.Left)));
            this.trafficChart.Location = new System.Drawing.Point(-1, 3);
            this.trafficChart.Name = "trafficChart";
            this.trafficChart.PropBag = resources.GetString("trafficChart.PropBag");
            this.trafficChart.Size = new System.Drawing.Size(433, 390);
            this.trafficChart.TabIndex = 20;
            // 
            // applyButton
            // 
            this.applyButton.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.applyButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.applyButton.Location = new System.Drawing.Point(56, 367);
            this.applyButton.Name = "applyButton";
            this.applyButton.Size = new System.Drawing.Size(120, 25);
            this.applyButton.TabIndex = 3;
            this.applyButton.Text = "&Apply";
            this.toolTip.SetToolTip(this.applyButton, "Apply changes to the chart on the right.");
            this.applyButton.UseVisualStyleBackColor = true;
            this.applyButton.Click += new System.EventHandler(this.applyButton_Click);
            // 
            // resetButton
            // 
            this.resetButton.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.resetButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.resetButton.Location = new System.Drawing.Point(56, 336);
            this.resetButton.Name = "resetButton";
            this.resetButton.Size = new System.Drawing.Size(120, 25);
            this.resetButton.TabIndex = 2;
            this.resetButton.Text = "&Reset to Defaults";
            this.toolTip.SetToolTip(this.resetButton, "Reset the values in the Setup section.");
            this.resetButton.UseVisualStyleBackColor = true;
            this.resetButton.Click += new System.EventHandler(this.resetButton_Click);
            // 
            // rigidPanel
            // 
            this.rigidPanel.Controls.Add(this.rigidPassPanel);
            this.rigidPanel.Controls.Add(this.designCriteriaListBox);
            this.rigidPanel.Controls.Add(this.designCriteriaLabel);
            this.rigidPanel.Controls.Add(this.poissonRatioTextBox);
            this.rigidPanel.Controls.Add(this.poissonRatioLabel);
            this.rigidPanel.Controls.Add(this.modulusTextBox);
            this.rigidPanel.Controls.Add(this.modulusLabel);
            this.rigidPanel.Controls.Add(this.modulusUnitLabel);
            this.rigidPanel.Controls.Add(this.subgStrengthTextBox);
            this.rigidPanel.Controls.Add(this.subgStrengthLabel);
            this.rigidPanel.Controls.Add(this.subgStrengthUnitLabel);
            this.rigidPanel.Controls.Add(this.flexuralStrengthTextBox);
            this.rigidPanel.Controls.Add(this.flexuralStrengthLabel);
            this.rigidPanel.Controls.Add(this.flexuralStrengthUnitLabel);
            this.rigidPanel.Controls.Add(this.slabThicknessTextBox);
            this.rigidPanel.Controls.Add(this.pavementTypeRigidLabel);
            this.rigidPanel.Controls.Add(this.slabThicknessLabel);
            this.rigidPanel.Controls.Add(this.slabThicknessUnitLabel);
            this.rigidPanel.Location = new System.Drawing.Point(1, 0);
            this.rigidPanel.Name = "rigidPanel";
            this.rigidPanel.Size = new System.Drawing.Size(229, 326);
            this.rigidPanel.TabIndex = 1;
            this.rigidPanel.Visible = false;
            // 
            // rigidPassPanel
            // 
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel4TextBox);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel4Label);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel3TextBox);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel3Label);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel2TextBox);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel2Label);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel1TextBox);
            this.rigidPassPanel.Controls.Add(this.rigidPassLevel1Label);
            this.rigidPassPanel.Location = new System.Drawing.Point(0, 210);
            this.rigidPassPanel.Name = "rigidPassPanel";
            this.rigidPassPanel.Size = new System.Drawing.Size(229, 115);
            this.rigidPassPanel.TabIndex = 4;
            this.rigidPassPanel.Visible = false;
            // 
            // rigidPassLevel4TextBox
            // 
            this.rigidPassLevel4TextBox.Location = new System.Drawing.Point(114, 87);
            this.rigidPassLevel4TextBox.Name = "rigidPassLevel4TextBox";
            this.rigidPassLevel4TextBox.Size = new System.Drawing.Size(110, 20);
            this.rigidPassLevel4TextBox.TabIndex = 23;
            // 
            // rigidPassLevel4Label
            // 
            this.rigidPassLevel4Label.AutoSize = true;
            this.rigidPassLevel4Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rigidPassLevel4Label.Location = new System.Drawing.Point(6, 90);
            this.rigidPassLevel4Label.Name = "rigidPassLevel4Label";
            this.rigidPassLevel4Label.Size = new System.Drawing.Size(68, 13);
            this.rigidPassLevel4Label.TabIndex = 24;
            this.rigidPassLevel4Label.Text = "Pass Level 4";
            // 
            // rigidPassLevel3TextBox
            // 
            this.rigidPassLevel3TextBox.Location = new System.Drawing.Point(114, 59);
            this.rigidPassLevel3TextBox.Name = "rigidPassLevel3TextBox";
            this.rigidPassLevel3TextBox.Size = new System.Drawing.Size(110, 20);
            this.rigidPassLevel3TextBox.TabIndex = 21;
            // 
            // rigidPassLevel3Label
            // 
            this.rigidPassLevel3Label.AutoSize = true;
            this.rigidPassLevel3Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rigidPassLevel3Label.Location = new System.Drawing.Point(6, 62);
            this.rigidPassLevel3Label.Name = "rigidPassLevel3Label";
            this.rigidPassLevel3Label.Size = new System.Drawing.Size(68, 13);
            this.rigidPassLevel3Label.TabIndex = 22;
            this.rigidPassLevel3Label.Text = "Pass Level 3";
            // 
            // rigidPassLevel2TextBox
            // 
            this.rigidPassLevel2TextBox.Location = new System.Drawing.Point(114, 31);
            this.rigidPassLevel2TextBox.Name = "rigidPassLevel2TextBox";
            this.rigidPassLevel2TextBox.Size = new System.Drawing.Size(110, 20);
            this.rigidPassLevel2TextBox.TabIndex = 19;
            // 
            // rigidPassLevel2Label
            // 
            this.rigidPassLevel2Label.AutoSize = true;
            this.rigidPassLevel2Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rigidPassLevel2Label.Location = new System.Drawing.Point(6, 34);
            this.rigidPassLevel2Label.Name = "rigidPassLevel2Label";
            this.rigidPassLevel2Label.Size = new System.Drawing.Size(68, 13);
            this.rigidPassLevel2Label.TabIndex = 20;
            this.rigidPassLevel2Label.Text = "Pass Level 2";
            // 
            // rigidPassLevel1TextBox
            // 
            this.rigidPassLevel1TextBox.Location = new System.Drawing.Point(114, 3);
            this.rigidPassLevel1TextBox.Name = "rigidPassLevel1TextBox";
            this.rigidPassLevel1TextBox.Size = new System.Drawing.Size(110, 20);
            this.rigidPassLevel1TextBox.TabIndex = 17;
            // 
            // rigidPassLevel1Label
            // 
            this.rigidPassLevel1Label.AutoSize = true;
            this.rigidPassLevel1Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rigidPassLevel1Label.Location = new System.Drawing.Point(6, 6);
            this.rigidPassLevel1Label.Name = "rigidPassLevel1Label";
            this.rigidPassLevel1Label.Size = new System.Drawing.Size(68, 13);
            this.rigidPassLevel1Label.TabIndex = 18;
            this.rigidPassLevel1Label.Text = "Pass Level 1";
            // 
            // designCriteriaListBox
            // 
            this.designCriteriaListBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designCriteriaListBox.FormattingEnabled = true;
            this.designCriteriaListBox.Items.AddRange(new object[] {
            "First Crack",
            "Shattered Slab"});
            this.designCriteriaListBox.Location = new System.Drawing.Point(114, 174);
            this.designCriteriaListBox.Name = "designCriteriaListBox";
            this.designCriteriaListBox.Size = new System.Drawing.Size(110, 30);
            this.designCriteriaListBox.TabIndex = 2;
            // 
            // designCriteriaLabel
            // 
            this.designCriteriaLabel.AutoSize = true;
            this.designCriteriaLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.designCriteriaLabel.Location = new System.Drawing.Point(6, 174);
            this.designCriteriaLabel.Name = "designCriteriaLabel";
            this.designCriteriaLabel.Size = new System.Drawing.Size(75, 13);
            this.designCriteriaLabel.TabIndex = 16;
            this.designCriteriaLabel.Text = "Design Criteria";
            // 
            // poissonRatioTextBox
            // 
            this.poissonRatioTextBox.Location = new System.Drawing.Point(114, 142);
            this.poissonRatioTextBox.Name = "poissonRatioTextBox";
            this.poissonRatioTextBox.Size = new System.Drawing.Size(110, 20);
            this.poissonRatioTextBox.TabIndex = 13;
            // 
            // poissonRatioLabel
            // 
            this.poissonRatioLabel.AutoSize = true;
            this.poissonRatioLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.poissonRatioLabel.Location = new System.Drawing.Point(6, 145);
            this.poissonRatioLabel.Name = "poissonRatioLabel";
            this.poissonRatioLabel.Size = new System.Drawing.Size(72, 13);
            this.poissonRatioLabel.TabIndex = 14;
            this.poissonRatioLabel.Text = "Poisson Ratio";
            // 
            // modulusTextBox
            // 
            this.modulusTextBox.Location = new System.Drawing.Point(114, 113);
            this.modulusTextBox.Name = "modulusTextBox";
            this.modulusTextBox.Size = new System.Drawing.Size(110, 20);
            this.modulusTextBox.TabIndex = 10;
            // 
            // modulusLabel
            // 
            this.modulusLabel.AutoSize = true;
            this.modulusLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.modulusLabel.Location = new System.Drawing.Point(6, 116);
            this.modulusLabel.Name = "modulusLabel";
            this.modulusLabel.Size = new System.Drawing.Size(47, 13);
            this.modulusLabel.TabIndex = 11;
            this.modulusLabel.Text = "Modulus";
            // 
            // modulusUnitLabel
            // 
            this.modulusUnitLabel.AutoSize = true;
            this.modulusUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.modulusUnitLabel.Location = new System.Drawing.Point(52, 116);
            this.modulusUnitLabel.Name = "modulusUnitLabel";
            this.modulusUnitLabel.Size = new System.Drawing.Size(26, 13);
            this.modulusUnitLabel.TabIndex = 12;
            this.modulusUnitLabel.Text = "(psi)";
            // 
            // subgStrengthTextBox
            // 
            this.subgStrengthTextBox.Location = new System.Drawing.Point(114, 85);
            this.subgStrengthTextBox.Name = "subgStrengthTextBox";
            this.subgStrengthTextBox.Size = new System.Drawing.Size(110, 20);
            this.subgStrengthTextBox.TabIndex = 7;
            // 
            // subgStrengthLabel
            // 
            this.subgStrengthLabel.AutoSize = true;
            this.subgStrengthLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.subgStrengthLabel.Location = new System.Drawing.Point(6, 88);
            this.subgStrengthLabel.Name = "subgStrengthLabel";
            this.subgStrengthLabel.Size = new System.Drawing.Size(75, 13);
            this.subgStrengthLabel.TabIndex = 8;
            this.subgStrengthLabel.Text = "Subg Strength";
            // 
            // subgStrengthUnitLabel
            // 
            this.subgStrengthUnitLabel.AutoSize = true;
            this.subgStrengthUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.subgStrengthUnitLabel.Location = new System.Drawing.Point(79, 88);
            this.subgStrengthUnitLabel.Name = "subgStrengthUnitLabel";
            this.subgStrengthUnitLabel.Size = new System.Drawing.Size(27, 13);
            this.subgStrengthUnitLabel.TabIndex = 9;
            this.subgStrengthUnitLabel.Text = "(pci)";
            // 
            // flexuralStrengthTextBox
            // 
            this.flexuralStrengthTextBox.Location = new System.Drawing.Point(114, 57);
            this.flexuralStrengthTextBox.Name = "flexuralStrengthTextBox";
            this.flexuralStrengthTextBox.Size = new System.Drawing.Size(110, 20);
            this.flexuralStrengthTextBox.TabIndex = 4;
            // 
            // flexuralStrengthLabel
            // 
            this.flexuralStrengthLabel.AutoSize = true;
            this.flexuralStrengthLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexuralStrengthLabel.Location = new System.Drawing.Point(6, 60);
            this.flexuralStrengthLabel.Name = "flexuralStrengthLabel";
            this.flexuralStrengthLabel.Size = new System.Drawing.Size(86, 13);
            this.flexuralStrengthLabel.TabIndex = 5;
            this.flexuralStrengthLabel.Text = "Flexural Strength";
            // 
            // flexuralStrengthUnitLabel
            // 
            this.flexuralStrengthUnitLabel.AutoSize = true;
            this.flexuralStrengthUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexuralStrengthUnitLabel.Location = new System.Drawing.Point(90, 60);
            this.flexuralStrengthUnitLabel.Name = "flexuralStrengthUnitLabel";
            this.flexuralStrengthUnitLabel.Size = new System.Drawing.Size(26, 13);
            this.flexuralStrengthUnitLabel.TabIndex = 6;
            this.flexuralStrengthUnitLabel.Text = "(psi)";
            // 
            // slabThicknessTextBox
            // 
            this.slabThicknessTextBox.Location = new System.Drawing.Point(114, 29);
            this.slabThicknessTextBox.Name = "slabThicknessTextBox";
            this.slabThicknessTextBox.Size = new System.Drawing.Size(110, 20);
            this.slabThicknessTextBox.TabIndex = 2;
            // 
            // pavementTypeRigidLabel
            // 
            this.pavementTypeRigidLabel.AutoSize = true;
            this.pavementTypeRigidLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.pavementTypeRigidLabel.Location = new System.Drawing.Point(94, 8);
            this.pavementTypeRigidLabel.Name = "pavementTypeRigidLabel";
            this.pavementTypeRigidLabel.Size = new System.Drawing.Size(31, 13);
            this.pavementTypeRigidLabel.TabIndex = 2;
            this.pavementTypeRigidLabel.Text = "Rigid";
            this.pavementTypeRigidLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // slabThicknessLabel
            // 
            this.slabThicknessLabel.AutoSize = true;
            this.slabThicknessLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.slabThicknessLabel.Location = new System.Drawing.Point(6, 32);
            this.slabThicknessLabel.Name = "slabThicknessLabel";
            this.slabThicknessLabel.Size = new System.Drawing.Size(80, 13);
            this.slabThicknessLabel.TabIndex = 2;
            this.slabThicknessLabel.Text = "Slab Thickness";
            // 
            // slabThicknessUnitLabel
            // 
            this.slabThicknessUnitLabel.AutoSize = true;
            this.slabThicknessUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.slabThicknessUnitLabel.Location = new System.Drawing.Point(83, 32);
            this.slabThicknessUnitLabel.Name = "slabThicknessUnitLabel";
            this.slabThicknessUnitLabel.Size = new System.Drawing.Size(21, 13);
            this.slabThicknessUnitLabel.TabIndex = 3;
            this.slabThicknessUnitLabel.Text = "(in)";
            // 
            // flexiblePanel
            // 
            this.flexiblePanel.Controls.Add(this.flexiblePassPanel);
            this.flexiblePanel.Controls.Add(this.subgCBRTextBox);
            this.flexiblePanel.Controls.Add(this.subgCBRLabel);
            this.flexiblePanel.Controls.Add(this.baseThicknessTextBox);
            this.flexiblePanel.Controls.Add(this.baseThicknessLabel);
            this.flexiblePanel.Controls.Add(this.baseThicknessUnitLabel);
            this.flexiblePanel.Controls.Add(this.asphaltThicknessTextBox);
            this.flexiblePanel.Controls.Add(this.flexibleLabel);
            this.flexiblePanel.Controls.Add(this.asphaltThicknessLabel);
            this.flexiblePanel.Controls.Add(this.asphaltThicknessUnitLabel);
            this.flexiblePanel.Location = new System.Drawing.Point(1, 0);
            this.flexiblePanel.Name = "flexiblePanel";
            this.flexiblePanel.Size = new System.Drawing.Size(228, 221);
            this.flexiblePanel.TabIndex = 0;
            this.flexiblePanel.Visible = false;
            // 
            // flexiblePassPanel
            // 
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel4TextBox);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel4Label);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel3TextBox);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel3Label);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel2TextBox);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel2Label);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel1TextBox);
            this.flexiblePassPanel.Controls.Add(this.flexiblePassLevel1Label);
            this.flexiblePassPanel.Location = new System.Drawing.Point(0, 108);
            this.flexiblePassPanel.Name = "flexiblePassPanel";
            this.flexiblePassPanel.Size = new System.Drawing.Size(228, 118);
            this.flexiblePassPanel.TabIndex = 25;
            this.flexiblePassPanel.Visible = false;
            // 
            // flexiblePassLevel4TextBox
            // 
            this.flexiblePassLevel4TextBox.Location = new System.Drawing.Point(124, 87);
            this.flexiblePassLevel4TextBox.Name = "flexiblePassLevel4TextBox";
            this.flexiblePassLevel4TextBox.Size = new System.Drawing.Size(100, 20);
            this.flexiblePassLevel4TextBox.TabIndex = 23;
            // 
            // flexiblePassLevel4Label
            // 
            this.flexiblePassLevel4Label.AutoSize = true;
            this.flexiblePassLevel4Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexiblePassLevel4Label.Location = new System.Drawing.Point(6, 90);
            this.flexiblePassLevel4Label.Name = "flexiblePassLevel4Label";
            this.flexiblePassLevel4Label.Size = new System.Drawing.Size(68, 13);
            this.flexiblePassLevel4Label.TabIndex = 24;
            this.flexiblePassLevel4Label.Text = "Pass Level 4";
            // 
            // flexiblePassLevel3TextBox
            // 
            this.flexiblePassLevel3TextBox.Location = new System.Drawing.Point(124, 59);
            this.flexiblePassLevel3TextBox.Name = "flexiblePassLevel3TextBox";
            this.flexiblePassLevel3TextBox.Size = new System.Drawing.Size(100, 20);
            this.flexiblePassLevel3TextBox.TabIndex = 21;
            // 
            // flexiblePassLevel3Label
            // 
            this.flexiblePassLevel3Label.AutoSize = true;
            this.flexiblePassLevel3Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexiblePassLevel3Label.Location = new System.Drawing.Point(6, 62);
            this.flexiblePassLevel3Label.Name = "flexiblePassLevel3Label";
            this.flexiblePassLevel3Label.Size = new System.Drawing.Size(68, 13);
            this.flexiblePassLevel3Label.TabIndex = 22;
            this.flexiblePassLevel3Label.Text = "Pass Level 3";
            // 
            // flexiblePassLevel2TextBox
            // 
            this.flexiblePassLevel2TextBox.Location = new System.Drawing.Point(124, 31);
            this.flexiblePassLevel2TextBox.Name = "flexiblePassLevel2TextBox";
            this.flexiblePassLevel2TextBox.Size = new System.Drawing.Size(100, 20);
            this.flexiblePassLevel2TextBox.TabIndex = 19;
            // 
            // flexiblePassLevel2Label
            // 
            this.flexiblePassLevel2Label.AutoSize = true;
            this.flexiblePassLevel2Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexiblePassLevel2Label.Location = new System.Drawing.Point(6, 34);
            this.flexiblePassLevel2Label.Name = "flexiblePassLevel2Label";
            this.flexiblePassLevel2Label.Size = new System.Drawing.Size(68, 13);
            this.flexiblePassLevel2Label.TabIndex = 20;
            this.flexiblePassLevel2Label.Text = "Pass Level 2";
            // 
            // flexiblePassLevel1TextBox
            // 
            this.flexiblePassLevel1TextBox.Location = new System.Drawing.Point(124, 3);
            this.flexiblePassLevel1TextBox.Name = "flexiblePassLevel1TextBox";
            this.flexiblePassLevel1TextBox.Size = new System.Drawing.Size(100, 20);
            this.flexiblePassLevel1TextBox.TabIndex = 17;
            // 
            // flexiblePassLevel1Label
            // 
            this.flexiblePassLevel1Label.AutoSize = true;
            this.flexiblePassLevel1Label.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexiblePassLevel1Label.Location = new System.Drawing.Point(6, 6);
            this.flexiblePassLevel1Label.Name = "flexiblePassLevel1Label";
            this.flexiblePassLevel1Label.Size = new System.Drawing.Size(68, 13);
            this.flexiblePassLevel1Label.TabIndex = 18;
            this.flexiblePassLevel1Label.Text = "Pass Level 1";
            // 
            // subgCBRTextBox
            // 
            this.subgCBRTextBox.Location = new System.Drawing.Point(124, 85);
            this.subgCBRTextBox.Name = "subgCBRTextBox";
            this.subgCBRTextBox.Size = new System.Drawing.Size(100, 20);
            this.subgCBRTextBox.TabIndex = 7;
            // 
            // subgCBRLabel
            // 
            this.subgCBRLabel.AutoSize = true;
            this.subgCBRLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.subgCBRLabel.Location = new System.Drawing.Point(6, 88);
            this.subgCBRLabel.Name = "subgCBRLabel";
            this.subgCBRLabel.Size = new System.Drawing.Size(57, 13);
            this.subgCBRLabel.TabIndex = 8;
            this.subgCBRLabel.Text = "Subg CBR";
            // 
            // baseThicknessTextBox
            // 
            this.baseThicknessTextBox.Location = new System.Drawing.Point(124, 57);
            this.baseThicknessTextBox.Name = "baseThicknessTextBox";
            this.baseThicknessTextBox.Size = new System.Drawing.Size(100, 20);
            this.baseThicknessTextBox.TabIndex = 4;
            // 
            // baseThicknessLabel
            // 
            this.baseThicknessLabel.AutoSize = true;
            this.baseThicknessLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.baseThicknessLabel.Location = new System.Drawing.Point(6, 60);
            this.baseThicknessLabel.Name = "baseThicknessLabel";
            this.baseThicknessLabel.Size = new System.Drawing.Size(83, 13);
            this.baseThicknessLabel.TabIndex = 5;
            this.baseThicknessLabel.Text = "Base Thickness";
            // 
            // baseThicknessUnitLabel
            // 
            this.baseThicknessUnitLabel.AutoSize = true;
            this.baseThicknessUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.baseThicknessUnitLabel.Location = new System.Drawing.Point(87, 60);
            this.baseThicknessUnitLabel.Name = "baseThicknessUnitLabel";
            this.baseThicknessUnitLabel.Size = new System.Drawing.Size(21, 13);
            this.baseThicknessUnitLabel.TabIndex = 6;
            this.baseThicknessUnitLabel.Text = "(in)";
            // 
            // asphaltThicknessTextBox
            // 
            this.asphaltThicknessTextBox.Location = new System.Drawing.Point(124, 29);
            this.asphaltThicknessTextBox.Name = "asphaltThicknessTextBox";
            this.asphaltThicknessTextBox.Size = new System.Drawing.Size(100, 20);
            this.asphaltThicknessTextBox.TabIndex = 2;
            // 
            // flexibleLabel
            // 
            this.flexibleLabel.AutoSize = true;
            this.flexibleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.flexibleLabel.Location = new System.Drawing.Point(91, 8);
            this.flexibleLabel.Name = "flexibleLabel";
            this.flexibleLabel.Size = new System.Drawing.Size(42, 13);
            this.flexibleLabel.TabIndex = 2;
            this.flexibleLabel.Text = "Flexible";
            this.flexibleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // asphaltThicknessLabel
            // 
            this.asphaltThicknessLabel.AutoSize = true;
            this.asphaltThicknessLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.asphaltThicknessLabel.Location = new System.Drawing.Point(6, 32);
            this.asphaltThicknessLabel.Name = "asphaltThicknessLabel";
            this.asphaltThicknessLabel.Size = new System.Drawing.Size(94, 13);
            this.asphaltThicknessLabel.TabIndex = 2;
            this.asphaltThicknessLabel.Text = "Asphalt Thickness";
            // 
            // asphaltThicknessUnitLabel
            // 
            this.asphaltThicknessUnitLabel.AutoSize = true;
            this.asphaltThicknessUnitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.asphaltThicknessUnitLabel.Location = new System.Drawing.Point(98, 32);
            this.asphaltThicknessUnitLabel.Name = "asphaltThicknessUnitLabel";
            this.asphaltThicknessUnitLabel.Size = new System.Drawing.Size(21, 13);
            this.asphaltThicknessUnitLabel.TabIndex = 3;
            this.asphaltThicknessUnitLabel.Text = "(in)";
            // 
            // graphPanel
            // 
            this.graphPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            |System.Windows.Forms.AnchorStyles.Left) 
            |System.Windows.Forms.AnchorStyles.Right)));
            this.graphPanel.Controls.Add(this.mobilityPanel);
            this.graphPanel.Controls.Add(this.percentDamagePanel);
            this.graphPanel.Controls.Add(this.trafficChart);
            this.graphPanel.Controls.Add(this.allowablePassesPanel);
            this.graphPanel.Location = new System.Drawing.Point(258, 20);
            this.graphPanel.Name = "graphPanel";
            this.graphPanel.Size = new System.Drawing.Size(436, 426);
            this.graphPanel.TabIndex = 2;
            // 
            // mobilityPanel
            // 
            this.mobilityPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.mobilityPanel.Controls.Add(this.mobilityMobilityPCN4TextBox);
            this.mobilityPanel.Controls.Add(this.mobilityMobilityPCN3TextBox);
            this.mobilityPanel.Controls.Add(this.mobilityMobilityPCN2TextBox);
            this.mobilityPanel.Controls.Add(this.mobilityMobilityPCN1TextBox);
            this.mobilityPanel.Controls.Add(this.mobilityMobilityPCNLabel);
            this.mobilityPanel.Controls.Add(this.mobilityPCNTextBox);
            this.mobilityPanel.Controls.Add(this.mobilityPCNLabel);
            this.mobilityPanel.Location = new System.Drawing.Point(-4, 392);
            this.mobilityPanel.Name = "mobilityPanel";
            this.mobilityPanel.Size = new System.Drawing.Size(436, 34);
            this.mobilityPanel.TabIndex = 15;
            this.mobilityPanel.Visible = false;
            // 
            // mobilityMobilityPCN4TextBox
            // 
            this.mobilityMobilityPCN4TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityMobilityPCN4TextBox.BackColor = System.Drawing.SystemColors.Info;
            this.mobilityMobilityPCN4TextBox.Location = new System.Drawing.Point(391, 7);
            this.mobilityMobilityPCN4TextBox.Name = "mobilityMobilityPCN4TextBox";
            this.mobilityMobilityPCN4TextBox.ReadOnly = true;
            this.mobilityMobilityPCN4TextBox.Size = new System.Drawing.Size(41, 20);
            this.mobilityMobilityPCN4TextBox.TabIndex = 14;
            // 
            // mobilityMobilityPCN3TextBox
            // 
            this.mobilityMobilityPCN3TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityMobilityPCN3TextBox.BackColor = System.Drawing.SystemColors.Info;
            this.mobilityMobilityPCN3TextBox.Location = new System.Drawing.Point(344, 7);
            this.mobilityMobilityPCN3TextBox.Name = "mobilityMobilityPCN3TextBox";
            this.mobilityMobilityPCN3TextBox.ReadOnly = true;
            this.mobilityMobilityPCN3TextBox.Size = new System.Drawing.Size(41, 20);
            this.mobilityMobilityPCN3TextBox.TabIndex = 13;
            // 
            // mobilityMobilityPCN2TextBox
            // 
            this.mobilityMobilityPCN2TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityMobilityPCN2TextBox.BackColor = System.Drawing.SystemColors.Info;
            this.mobilityMobilityPCN2TextBox.Location = new System.Drawing.Point(297, 7);
            this.mobilityMobilityPCN2TextBox.Name = "mobilityMobilityPCN2TextBox";
            this.mobilityMobilityPCN2TextBox.ReadOnly = true;
            this.mobilityMobilityPCN2TextBox.Size = new System.Drawing.Size(41, 20);
            this.mobilityMobilityPCN2TextBox.TabIndex = 12;
            // 
            // mobilityMobilityPCN1TextBox
            // 
            this.mobilityMobilityPCN1TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityMobilityPCN1TextBox.BackColor = System.Drawing.SystemColors.Info;
            this.mobilityMobilityPCN1TextBox.Location = new System.Drawing.Point(250, 7);
            this.mobilityMobilityPCN1TextBox.Name = "mobilityMobilityPCN1TextBox";
            this.mobilityMobilityPCN1TextBox.ReadOnly = true;
            this.mobilityMobilityPCN1TextBox.Size = new System.Drawing.Size(41, 20);
            this.mobilityMobilityPCN1TextBox.TabIndex = 10;
            // 
            // mobilityMobilityPCNLabel
            // 
            this.mobilityMobilityPCNLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityMobilityPCNLabel.AutoSize = true;
            this.mobilityMobilityPCNLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mobilityMobilityPCNLabel.Location = new System.Drawing.Point(177, 10);
            this.mobilityMobilityPCNLabel.Name = "mobilityMobilityPCNLabel";
            this.mobilityMobilityPCNLabel.Size = new System.Drawing.Size(67, 13);
            this.mobilityMobilityPCNLabel.TabIndex = 11;
            this.mobilityMobilityPCNLabel.Text = "Mobility PCN";
            this.mobilityMobilityPCNLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // mobilityPCNTextBox
            // 
            this.mobilityPCNTextBox.Location = new System.Drawing.Point(39, 7);
            this.mobilityPCNTextBox.Name = "mobilityPCNTextBox";
            this.mobilityPCNTextBox.ReadOnly = true;
            this.mobilityPCNTextBox.Size = new System.Drawing.Size(123, 20);
            this.mobilityPCNTextBox.TabIndex = 9;
            // 
            // mobilityPCNLabel
            // 
            this.mobilityPCNLabel.AutoSize = true;
            this.mobilityPCNLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mobilityPCNLabel.Location = new System.Drawing.Point(4, 11);
            this.mobilityPCNLabel.Name = "mobilityPCNLabel";
            this.mobilityPCNLabel.Size = new System.Drawing.Size(29, 13);
            this.mobilityPCNLabel.TabIndex = 9;
            this.mobilityPCNLabel.Text = "PCN";
            this.mobilityPCNLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // percentDamagePanel
            // 
            this.percentDamagePanel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.percentDamagePanel.Controls.Add(this.percentDamagePercentLife4Textbox);
            this.percentDamagePanel.Controls.Add(this.percentDamagePercentLife3Textbox);
            this.percentDamagePanel.Controls.Add(this.percentDamagePercentLife2Textbox);
            this.percentDamagePanel.Controls.Add(this.percentDamagePercentLife1Textbox);
            this.percentDamagePanel.Controls.Add(this.percentDamagePercentLifeLabel);
            this.percentDamagePanel.Controls.Add(this.percentDamageACNPCNTextBox);
            this.percentDamagePanel.Controls.Add(this.percentDamageACNPCNLabel);
            this.percentDamagePanel.Location = new System.Drawing.Point(-7, 392);
            this.percentDamagePanel.Name = "percentDamagePanel";
            this.percentDamagePanel.Size = new System.Drawing.Size(439, 34);
            this.percentDamagePanel.TabIndex = 12;
            this.percentDamagePanel.Visible = false;
            // 
            // percentDamagePercentLife4Textbox
            // 
            this.percentDamagePercentLife4Textbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamagePercentLife4Textbox.BackColor = System.Drawing.SystemColors.Info;
            this.percentDamagePercentLife4Textbox.Location = new System.Drawing.Point(394, 7);
            this.percentDamagePercentLife4Textbox.Name = "percentDamagePercentLife4Textbox";
            this.percentDamagePercentLife4Textbox.ReadOnly = true;
            this.percentDamagePercentLife4Textbox.Size = new System.Drawing.Size(41, 20);
            this.percentDamagePercentLife4Textbox.TabIndex = 14;
            // 
            // percentDamagePercentLife3Textbox
            // 
            this.percentDamagePercentLife3Textbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamagePercentLife3Textbox.BackColor = System.Drawing.SystemColors.Info;
            this.percentDamagePercentLife3Textbox.Location = new System.Drawing.Point(347, 7);
            this.percentDamagePercentLife3Textbox.Name = "percentDamagePercentLife3Textbox";
            this.percentDamagePercentLife3Textbox.ReadOnly = true;
            this.percentDamagePercentLife3Textbox.Size = new System.Drawing.Size(41, 20);
            this.percentDamagePercentLife3Textbox.TabIndex = 13;
            // 
            // percentDamagePercentLife2Textbox
            // 
            this.percentDamagePercentLife2Textbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamagePercentLife2Textbox.BackColor = System.Drawing.SystemColors.Info;
            this.percentDamagePercentLife2Textbox.Location = new System.Drawing.Point(300, 7);
            this.percentDamagePercentLife2Textbox.Name = "percentDamagePercentLife2Textbox";
            this.percentDamagePercentLife2Textbox.ReadOnly = true;
            this.percentDamagePercentLife2Textbox.Size = new System.Drawing.Size(41, 20);
            this.percentDamagePercentLife2Textbox.TabIndex = 12;
            // 
            // percentDamagePercentLife1Textbox
            // 
            this.percentDamagePercentLife1Textbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamagePercentLife1Textbox.BackColor = System.Drawing.SystemColors.Info;
            this.percentDamagePercentLife1Textbox.Location = new System.Drawing.Point(253, 7);
            this.percentDamagePercentLife1Textbox.Name = "percentDamagePercentLife1Textbox";
            this.percentDamagePercentLife1Textbox.ReadOnly = true;
            this.percentDamagePercentLife1Textbox.Size = new System.Drawing.Size(41, 20);
            this.percentDamagePercentLife1Textbox.TabIndex = 10;
            // 
            // percentDamagePercentLifeLabel
            // 
            this.percentDamagePercentLifeLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamagePercentLifeLabel.AutoSize = true;
            this.percentDamagePercentLifeLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.percentDamagePercentLifeLabel.Location = new System.Drawing.Point(212, 10);
            this.percentDamagePercentLifeLabel.Name = "percentDamagePercentLifeLabel";
            this.percentDamagePercentLifeLabel.Size = new System.Drawing.Size(35, 13);
            this.percentDamagePercentLifeLabel.TabIndex = 11;
            this.percentDamagePercentLifeLabel.Text = "% Life";
            this.percentDamagePercentLifeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // percentDamageACNPCNTextBox
            // 
            this.percentDamageACNPCNTextBox.Location = new System.Drawing.Point(63, 7);
            this.percentDamageACNPCNTextBox.Name = "percentDamageACNPCNTextBox";
            this.percentDamageACNPCNTextBox.ReadOnly = true;
            this.percentDamageACNPCNTextBox.Size = new System.Drawing.Size(130, 20);
            this.percentDamageACNPCNTextBox.TabIndex = 9;
            // 
            // percentDamageACNPCNLabel
            // 
            this.percentDamageACNPCNLabel.AutoSize = true;
            this.percentDamageACNPCNLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.percentDamageACNPCNLabel.Location = new System.Drawing.Point(4, 11);
            this.percentDamageACNPCNLabel.Name = "percentDamageACNPCNLabel";
            this.percentDamageACNPCNLabel.Size = new System.Drawing.Size(56, 13);
            this.percentDamageACNPCNLabel.TabIndex = 9;
            this.percentDamageACNPCNLabel.Text = "ACN/PCN";
            this.percentDamageACNPCNLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // allowablePassesPanel
            // 
            this.allowablePassesPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            |System.Windows.Forms.AnchorStyles.Right)));
            this.allowablePassesPanel.Controls.Add(this.allowablePassesPassesTextbox);
            this.allowablePassesPanel.Controls.Add(this.allowablePassesPassesLabel);
            this.allowablePassesPanel.Controls.Add(this.allowablePassesACNPCNTextBox);
            this.allowablePassesPanel.Controls.Add(this.allowablePassesACNPCNLabel);
            this.allowablePassesPanel.Location = new System.Drawing.Point(-4, 392);
            this.allowablePassesPanel.Name = "allowablePassesPanel";
            this.allowablePassesPanel.Size = new System.Drawing.Size(436, 34);
            this.allowablePassesPanel.TabIndex = 0;
            this.allowablePassesPanel.Visible = false;
            // 
            // allowablePassesPassesTextbox
            // 
            this.allowablePassesPassesTextbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.allowablePassesPassesTextbox.Location = new System.Drawing.Point(284, 7);
            this.allowablePassesPassesTextbox.Name = "allowablePassesPassesTextbox";
            this.allowablePassesPassesTextbox.ReadOnly = true;
            this.allowablePassesPassesTextbox.Size = new System.Drawing.Size(149, 20);
            this.allowablePassesPassesTextbox.TabIndex = 10;
            // 
            // allowablePassesPassesLabel
            // 
            this.allowablePassesPassesLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.allowablePassesPassesLabel.AutoSize = true;
            this.allowablePassesPassesLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.allowablePassesPassesLabel.Location = new System.Drawing.Point(237, 10);
            this.allowablePassesPassesLabel.Name = "allowablePassesPassesLabel";
            this.allowablePassesPassesLabel.Size = new System.Drawing.Size(41, 13);
            this.allowablePassesPassesLabel.TabIndex = 11;
            this.allowablePassesPassesLabel.Text = "Passes";
            this.allowablePassesPassesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // allowablePassesACNPCNTextBox
            // 
            this.allowablePassesACNPCNTextBox.Location = new System.Drawing.Point(63, 7);
            this.allowablePassesACNPCNTextBox.Name = "allowablePassesACNPCNTextBox";
            this.allowablePassesACNPCNTextBox.ReadOnly = true;
            this.allowablePassesACNPCNTextBox.Size = new System.Drawing.Size(149, 20);
            this.allowablePassesACNPCNTextBox.TabIndex = 9;
            // 
            // allowablePassesACNPCNLabel
            // 
            this.allowablePassesACNPCNLabel.AutoSize = true;
            this.allowablePassesACNPCNLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.allowablePassesACNPCNLabel.Location = new System.Drawing.Point(4, 11);
            this.allowablePassesACNPCNLabel.Name = "allowablePassesACNPCNLabel";
            this.allowablePassesACNPCNLabel.Size = new System.Drawing.Size(56, 13);
            this.allowablePassesACNPCNLabel.TabIndex = 9;
            this.allowablePassesACNPCNLabel.Text = "ACN/PCN";
            this.allowablePassesACNPCNLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // buttonPanel
            // 
            this.buttonPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            |System.Windows.Forms.AnchorStyles.Right)));
            this.buttonPanel.Controls.Add(this.exitButton);
            this.buttonPanel.Controls.Add(this.reportButton);
            this.buttonPanel.Controls.Add(this.mobilityButton);
            this.buttonPanel.Controls.Add(this.percentDamageButton);
            this.buttonPanel.Controls.Add(this.allowablePassesButton);
            this.buttonPanel.Location = new System.Drawing.Point(13, 445);
            this.buttonPanel.Name = "buttonPanel";
            this.buttonPanel.Size = new System.Drawing.Size(681, 72);
            this.buttonPanel.TabIndex = 3;
            // 
            // exitButton
            // 
            this.exitButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.exitButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.exitButton.Location = new System.Drawing.Point(599, 42);
            this.exitButton.Name = "exitButton";
            this.exitButton.Size = new System.Drawing.Size(79, 25);
            this.exitButton.TabIndex = 8;
            this.exitButton.Text = "&Exit";
            this.toolTip.SetToolTip(this.exitButton, "Return to the traffic pattern module.");
            this.exitButton.UseVisualStyleBackColor = true;
            this.exitButton.Click += new System.EventHandler(this.exitButton_Click);
            // 
            // reportButton
            // 
            this.reportButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.reportButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.reportButton.Location = new System.Drawing.Point(514, 42);
            this.reportButton.Name = "reportButton";
            this.reportButton.Size = new System.Drawing.Size(79, 25);
            this.reportButton.TabIndex = 7;
            this.reportButton.Text = "&View Report";
            this.toolTip.SetToolTip(this.reportButton, "Open a report on ACN/PCN.");
            this.reportButton.UseVisualStyleBackColor = true;
            this.reportButton.Click += new System.EventHandler(this.reportButton_Click);
            // 
            // mobilityButton
            // 
            this.mobilityButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.mobilityButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mobilityButton.Location = new System.Drawing.Point(461, 3);
            this.mobilityButton.Name = "mobilityButton";
            this.mobilityButton.Size = new System.Drawing.Size(217, 25);
            this.mobilityButton.TabIndex = 6;
            this.mobilityButton.Text = "&Mobility PCN vs Standard PCN";
            this.toolTip.SetToolTip(this.mobilityButton, "Change the chart plot.");
            this.mobilityButton.UseVisualStyleBackColor = true;
            this.mobilityButton.Click += new System.EventHandler(this.mobilityButton_Click);
            // 
            // percentDamageButton
            // 
            this.percentDamageButton.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            |System.Windows.Forms.AnchorStyles.Right)));
            this.percentDamageButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.percentDamageButton.Location = new System.Drawing.Point(226, 3);
            this.percentDamageButton.Name = "percentDamageButton";
            this.percentDamageButton.Size = new System.Drawing.Size(231, 25);
            this.percentDamageButton.TabIndex = 5;
            this.percentDamageButton.Text = "Percent &Damage vs ACN/PCN";
            this.toolTip.SetToolTip(this.percentDamageButton, "Change the chart plot.");
            this.percentDamageButton.UseVisualStyleBackColor = true;
            this.percentDamageButton.Click += new System.EventHandler(this.percentDamage_Click);
            // 
            // allowablePassesButton
            // 
            this.allowablePassesButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.allowablePassesButton.Location = new System.Drawing.Point(3, 3);
            this.allowablePassesButton.Name = "allowablePassesButton";
            this.allowablePassesButton.Size = new System.Drawing.Size(217, 25);
            this.allowablePassesButton.TabIndex = 4;
            this.allowablePassesButton.Text = "Allowable &Passes vs ACN/PCN";
            this.toolTip.SetToolTip(this.allowablePassesButton, "Change the chart plot.");
            this.allowablePassesButton.UseVisualStyleBackColor = true;
            this.allowablePassesButton.Click += new System.EventHandler(this.allowablePassesButton_Click);
            // 
            // adminTabControl
            // 
            this.adminTabControl.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            |System.Windows.Forms.AnchorStyles.Left)));
            this.adminTabControl.Controls.Add(this.setupTabPage);
            this.adminTabControl.Controls.Add(this.vehicleTabPage);
            this.adminTabControl.Location = new System.Drawing.Point(12, 21);
            this.adminTabControl.Name = "adminTabControl";
            this.adminTabControl.SelectedIndex = 0;
            this.adminTabControl.Size = new System.Drawing.Size(240, 425);
            this.adminTabControl.TabIndex = 0;
            // 
            // setupTabPage
            // 
            this.setupTabPage.BackColor = System.Drawing.Color.WhiteSmoke;
            this.setupTabPage.Controls.Add(this.rigidPanel);
            this.setupTabPage.Controls.Add(this.applyButton);
            this.setupTabPage.Controls.Add(this.flexiblePanel);
            this.setupTabPage.Controls.Add(this.resetButton);
            this.setupTabPage.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.setupTabPage.Location = new System.Drawing.Point(4, 22);
            this.setupTabPage.Name = "setupTabPage";
            this.setupTabPage.Padding = new System.Windows.Forms.Padding(3);
            this.setupTabPage.Size = new System.Drawing.Size(232, 399);
            this.setupTabPage.TabIndex = 0;
            this.setupTabPage.Text = "Setup          ";
            this.toolTip.SetToolTip(this.setupTabPage, "Set up the chart to the right.");
            // 
            // vehicleTabPage
            // 
            this.vehicleTabPage.BackColor = System.Drawing.Color.WhiteSmoke;
            this.vehicleTabPage.Controls.Add(this.vehicleListBox);
            this.vehicleTabPage.Location = new System.Drawing.Point(4, 22);
            this.vehicleTabPage.Name = "vehicleTabPage";
            this.vehicleTabPage.Padding = new System.Windows.Forms.Padding(3);
            this.vehicleTabPage.Size = new System.Drawing.Size(232, 399);
            this.vehicleTabPage.TabIndex = 1;
            this.vehicleTabPage.Text = "Vehicles          ";
            this.toolTip.SetToolTip(this.vehicleTabPage, "Select a vehicle to use in the chart to the right.");
            // 
            // vehicleListBox
            // 
            this.vehicleListBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            |System.Windows.Forms.AnchorStyles.Left)));
            this.vehicleListBox.FormattingEnabled = true;
            this.vehicleListBox.Location = new System.Drawing.Point(6, 19);
            this.vehicleListBox.Name = "vehicleListBox";
            this.vehicleListBox.Size = new System.Drawing.Size(220, 368);
            this.vehicleListBox.TabIndex = 0;
            // 
            // Traffic_Plots
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(698, 524);
            this.Controls.Add(this.adminTabControl);
            this.Controls.Add(this.buttonPanel);
            this.Controls.Add(this.graphPanel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Traffic_Plots";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "ACN/PCN";
            ((System.ComponentModel.ISupportInitialize)(this.trafficChart)).EndInit();
            this.rigidPanel.ResumeLayout(false);
            this.rigidPanel.PerformLayout();
            this.rigidPassPanel.ResumeLayout(false);
            this.rigidPassPanel.PerformLayout();
            this.flexiblePanel.ResumeLayout(false);
            this.flexiblePanel.PerformLayout();
            this.flexiblePassPanel.ResumeLayout(false);
            this.flexiblePassPanel.PerformLayout();
            this.graphPanel.ResumeLayout(false);
            this.mobilityPanel.ResumeLayout(false);
            this.mobilityPanel.PerformLayout();
            this.percentDamagePanel.ResumeLayout(false);
            this.percentDamagePanel.PerformLayout();
            this.allowablePassesPanel.ResumeLayout(false);
            this.allowablePassesPanel.PerformLayout();
            this.buttonPanel.ResumeLayout(false);
            this.adminTabControl.ResumeLayout(false);
            this.setupTabPage.ResumeLayout(false);
            this.vehicleTabPage.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
