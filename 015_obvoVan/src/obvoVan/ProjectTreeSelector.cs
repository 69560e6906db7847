/*
 * Defines the evaluation checklist window: a section grid, section command buttons, an evaluation
 * selection control and import/export buttons. The constructor builds the controls, then binds a
 * helper that receives both a new controller and this form. The form attaches no handlers to its
 * own buttons.
 */
using pc07.DS;
using SMS04AddIn;
using SMS04AddIn.UI;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace obvoVan
    {
    public class ProjectTreeSelector : Form, IHaveEvaluationSelectionUI
        {
#region Constructors        
        public ProjectTreeSelector()
            {
            // Controls must exist before the helper is given the form.
            InitializeComponent();
            var controller = new ProjectTreeSelectorController();
            controller.AddBinding(new ProjectTreeSelectorFormHelper(controller, this));
            }
#endregion

#region Declarations

        /// <summary>
        /// The selection control is reachable only through a cast to the interface.
        /// </summary>
        IEvaluationSelectionUI IHaveEvaluationSelectionUI.EvaluationSelectionUI
            {
            get
                {
                return uscEvaluationSelection;
                }
            }

        private System.ComponentModel.IContainer components;
        public TableLayoutPanel tlpMain;
        internal FlowLayoutPanel flpAddSections;
        public Button cmdAddUsingQueryTool;
        public Button cmdAddAllSections;
        public Button cmdRemove;
        internal Button cmdClose;
        /// <summary>
        /// Read-only tree grid that allows multi-row selection; its column layout and grouping are
        /// loaded from the form's resources.
        /// </summary>
        internal C1FlexGridExtended grdSections;
        internal FlowLayoutPanel flpCreateAdhoc;
        public Button cmdAdHoc;
        public Button cmdEditSection;
        private C1.Win.C1FlexGrid.C1FlexGridGroupPanel c1FlexGridGroup;
        internal Button cmdReports;
        private GroupBox grpChecklist;
        private TableLayoutPanel tlpSections;
        private TableLayoutPanel tlpSectionCommands;
        public Button cmdOpenInventory;
        internal Button cmdRefreshSectionProperties;
        internal ErrorProvider errorProvider1;
        internal ToolTip toolTip1;
        internal GroupBox grpInventory;
        private FlowLayoutPanel flpTop;
        internal uscEvaluationSelection uscEvaluationSelection;
        internal Button cmdExport;
        internal Button cmdImport;

        protected override void Dispose(bool disposing)
            {
            // `components` owns the error provider and tool tip, so disposing it releases both.
            if (disposing && components != null)
                {
                components.Dispose();
                }
            base.Dispose(disposing);
            }

        private void InitializeComponent()
            {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProjectTreeSelector));
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.grpChecklist = new System.Windows.Forms.GroupBox();
            this.tlpSections = new System.Windows.Forms.TableLayoutPanel();
            this.tlpSectionCommands = new System.Windows.Forms.TableLayoutPanel();
            this.cmdReports = new System.Windows.Forms.Button();
            this.flpCreateAdhoc = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdEditSection = new System.Windows.Forms.Button();
            this.cmdRefreshSectionProperties = new System.Windows.Forms.Button();
            this.cmdOpenInventory = new System.Windows.Forms.Button();
            this.c1FlexGridGroup = new C1.Win.C1FlexGrid.C1FlexGridGroupPanel();
            this.grpInventory = new System.Windows.Forms.GroupBox();
            this.flpAddSections = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdAddAllSections = new System.Windows.Forms.Button();
            this.cmdAddUsingQueryTool = new System.Windows.Forms.Button();
            this.cmdAdHoc = new System.Windows.Forms.Button();
            this.cmdRemove = new System.Windows.Forms.Button();
            this.cmdClose = new System.Windows.Forms.Button();
            this.flpTop = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdExport = new System.Windows.Forms.Button();
            this.cmdImport = new System.Windows.Forms.Button();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.grdSections = new SMS04AddIn.UI.C1FlexGridExtended();
            this.uscEvaluationSelection = new uscEvaluationSelection();
            this.tlpMain.SuspendLayout();
            this.grpChecklist.SuspendLayout();
            this.tlpSections.SuspendLayout();
            this.tlpSectionCommands.SuspendLayout();
            this.flpCreateAdhoc.SuspendLayout();
            this.grpInventory.SuspendLayout();
            this.flpAddSections.SuspendLayout();
            this.flpTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.grdSections)).BeginInit();
            this.SuspendLayout();
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 1;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.grpChecklist, 0, 2);
            this.tlpMain.Controls.Add(this.grpInventory, 0, 3);
            this.tlpMain.Controls.Add(this.cmdClose, 0, 4);
            this.tlpMain.Controls.Add(this.flpTop, 0, 0);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 5;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.Size = new System.Drawing.Size(716, 542);
            this.tlpMain.TabIndex = 1;
            // 
            // grpChecklist
            // 
            this.grpChecklist.Controls.Add(this.tlpSections);
            this.grpChecklist.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpChecklist.Location = new System.Drawing.Point(3, 69);
            this.grpChecklist.Name = "grpChecklist";
            this.grpChecklist.Size = new System.Drawing.Size(710, 379);
            this.grpChecklist.TabIndex = 20;
            this.grpChecklist.TabStop = false;
            this.grpChecklist.Text = "Sections";
            // 
            // tlpSections
            // 
            this.tlpSections.ColumnCount = 1;
            this.tlpSections.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSections.Controls.Add(this.tlpSectionCommands, 0, 2);
            this.tlpSections.Controls.Add(this.c1FlexGridGroup, 0, 0);
            this.tlpSections.Controls.Add(this.grdSections, 0, 1);
            this.tlpSections.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpSections.Location = new System.Drawing.Point(3, 16);
            this.tlpSections.Name = "tlpSections";
            this.tlpSections.RowCount = 3;
            this.tlpSections.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpSections.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSections.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40F));
            this.tlpSections.Size = new System.Drawing.Size(704, 360);
            this.tlpSections.TabIndex = 0;
            // 
            // tlpSectionCommands
            // 
            this.tlpSectionCommands.ColumnCount = 2;
            this.tlpSectionCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSectionCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize));
            this.tlpSectionCommands.Controls.Add(this.cmdReports, 1, 0);
            this.tlpSectionCommands.Controls.Add(this.flpCreateAdhoc, 0, 0);
            this.tlpSectionCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpSectionCommands.Location = new System.Drawing.Point(3, 323);
            this.tlpSectionCommands.Name = "tlpSectionCommands";
            this.tlpSectionCommands.RowCount = 1;
            this.tlpSectionCommands.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpSectionCommands.Size = new System.Drawing.Size(698, 34);
            this.tlpSectionCommands.TabIndex = 10;
            // 
            // cmdReports
            // 
            this.cmdReports.Location = new System.Drawing.Point(576, 2);
            this.cmdReports.Margin = new System.Windows.Forms.Padding(2);
            this.cmdReports.Name = "cmdReports";
            this.cmdReports.Size = new System.Drawing.Size(120, 26);
            this.cmdReports.TabIndex = 19;
            this.cmdReports.Text = "&Reports";
            this.cmdReports.UseVisualStyleBackColor = true;
            // 
            // flpCreateAdhoc
            // 
            this.flpCreateAdhoc.AutoSize = true;
            this.flpCreateAdhoc.Controls.Add(this.cmdEditSection);
            this.flpCreateAdhoc.Controls.Add(this.cmdRefreshSectionProperties);
            this.flpCreateAdhoc.Controls.Add(this.cmdOpenInventory);
            this.flpCreateAdhoc.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpCreateAdhoc.Location = new System.Drawing.Point(0, 0);
            this.flpCreateAdhoc.Margin = new System.Windows.Forms.Padding(0);
            this.flpCreateAdhoc.Name = "flpCreateAdhoc";
            this.flpCreateAdhoc.Size = new System.Drawing.Size(574, 34);
            this.flpCreateAdhoc.TabIndex = 17;
            // 
            // cmdEditSection
            // 
            this.cmdEditSection.Location = new System.Drawing.Point(3, 3);
            this.cmdEditSection.Margin = new System.Windows.Forms.Padding(3, 3, 5, 3);
            this.cmdEditSection.Name = "cmdEditSection";
            this.cmdEditSection.Size = new System.Drawing.Size(130, 26);
            this.cmdEditSection.TabIndex = 55;
            this.cmdEditSection.Text = "Edit section properties";
            this.cmdEditSection.UseVisualStyleBackColor = true;
            // 
            // cmdRefreshSectionProperties
            // 
            this.cmdRefreshSectionProperties.Location = new System.Drawing.Point(141, 3);
            this.cmdRefreshSectionProperties.Margin = new System.Windows.Forms.Padding(3, 3, 5, 3);
            this.cmdRefreshSectionProperties.Name = "cmdRefreshSectionProperties";
            this.cmdRefreshSectionProperties.Size = new System.Drawing.Size(147, 26);
            this.cmdRefreshSectionProperties.TabIndex = 56;
            this.cmdRefreshSectionProperties.Text = "Refresh section properties";
            this.cmdRefreshSectionProperties.UseVisualStyleBackColor = true;
            // 
            // cmdOpenInventory
            // 
            this.cmdOpenInventory.Location = new System.Drawing.Point(313, 3);
            this.cmdOpenInventory.Margin = new System.Windows.Forms.Padding(20, 3, 3, 3);
            this.cmdOpenInventory.Name = "cmdOpenInventory";
            this.cmdOpenInventory.Size = new System.Drawing.Size(121, 26);
            this.cmdOpenInventory.TabIndex = 55;
            this.cmdOpenInventory.Text = "Show inventory form";
            this.cmdOpenInventory.UseVisualStyleBackColor = true;
            // 
            // c1FlexGridGroup
            // 
            this.c1FlexGridGroup.AutoSize = true;
            this.c1FlexGridGroup.Location = new System.Drawing.Point(3, 3);
            this.c1FlexGridGroup.Name = "c1FlexGridGroup";
            this.c1FlexGridGroup.Size = new System.Drawing.Size(166, 22);
            this.c1FlexGridGroup.TabIndex = 18;
            this.c1FlexGridGroup.Text = "Drag column here to group by";
            // 
            // grpInventory
            // 
            this.grpInventory.Controls.Add(this.flpAddSections);
            this.grpInventory.Location = new System.Drawing.Point(3, 454);
            this.grpInventory.Name = "grpInventory";
            this.grpInventory.Size = new System.Drawing.Size(707, 53);
            this.grpInventory.TabIndex = 21;
            this.grpInventory.TabStop = false;
            this.grpInventory.Text = "Manage Sections in Evaluation";
            // 
            // flpAddSections
            // 
            this.flpAddSections.AutoSize = true;
            this.flpAddSections.Controls.Add(this.cmdAddAllSections);
            this.flpAddSections.Controls.Add(this.cmdAddUsingQueryTool);
            this.flpAddSections.Controls.Add(this.cmdAdHoc);
            this.flpAddSections.Controls.Add(this.cmdRemove);
            this.flpAddSections.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpAddSections.Location = new System.Drawing.Point(3, 16);
            this.flpAddSections.Name = "flpAddSections";
            this.flpAddSections.Size = new System.Drawing.Size(701, 34);
            this.flpAddSections.TabIndex = 9;
            // 
            // cmdAddAllSections
            // 
            this.cmdAddAllSections.Location = new System.Drawing.Point(3, 3);
            this.cmdAddAllSections.Margin = new System.Windows.Forms.Padding(3, 3, 10, 3);
            this.cmdAddAllSections.Name = "cmdAddAllSections";
            this.cmdAddAllSections.Size = new System.Drawing.Size(100, 26);
            this.cmdAddAllSections.TabIndex = 54;
            this.cmdAddAllSections.Text = "Add all sections";
            this.cmdAddAllSections.UseVisualStyleBackColor = true;
            // 
            // cmdAddUsingQueryTool
            // 
            this.cmdAddUsingQueryTool.Location = new System.Drawing.Point(116, 3);
            this.cmdAddUsingQueryTool.Margin = new System.Windows.Forms.Padding(3, 3, 10, 3);
            this.cmdAddUsingQueryTool.Name = "cmdAddUsingQueryTool";
            this.cmdAddUsingQueryTool.Size = new System.Drawing.Size(131, 26);
            this.cmdAddUsingQueryTool.TabIndex = 1;
            this.cmdAddUsingQueryTool.Text = "Add subset of sections";
            this.cmdAddUsingQueryTool.UseVisualStyleBackColor = true;
            // 
            // cmdAdHoc
            // 
            this.cmdAdHoc.Location = new System.Drawing.Point(260, 3);
            this.cmdAdHoc.Margin = new System.Windows.Forms.Padding(3, 3, 10, 3);
            this.cmdAdHoc.Name = "cmdAdHoc";
            this.cmdAdHoc.Size = new System.Drawing.Size(140, 26);
            this.cmdAdHoc.TabIndex = 6;
            this.cmdAdHoc.Text = "Add ad-hoc section";
            this.cmdAdHoc.UseVisualStyleBackColor = true;
            // 
            // cmdRemove
            // 
            this.cmdRemove.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdRemove.Location = new System.Drawing.Point(413, 3);
            this.cmdRemove.Name = "cmdRemove";
            this.cmdRemove.Size = new System.Drawing.Size(120, 26);
            this.cmdRemove.TabIndex = 7;
            this.cmdRemove.Text = "Delete section";
            this.cmdRemove.UseVisualStyleBackColor = true;
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.cmdClose.Location = new System.Drawing.Point(633, 513);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(80, 26);
            this.cmdClose.TabIndex = 14;
            this.cmdClose.Text = "Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            // 
            // flpTop
            // 
            this.flpTop.Controls.Add(this.uscEvaluationSelection);
            this.flpTop.Controls.Add(this.cmdExport);
            this.flpTop.Controls.Add(this.cmdImport);
            this.flpTop.Location = new System.Drawing.Point(3, 3);
            this.flpTop.Name = "flpTop";
            this.flpTop.Size = new System.Drawing.Size(710, 60);
            this.flpTop.TabIndex = 22;
            // 
            // cmdExport
            // 
            this.cmdExport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdExport.Location = new System.Drawing.Point(407, 21);
            this.cmdExport.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.cmdExport.Name = "cmdExport";
            this.cmdExport.Size = new System.Drawing.Size(137, 30);
            this.cmdExport.TabIndex = 17;
            this.cmdExport.Text = "Export Evaluation Data";
            this.cmdExport.UseVisualStyleBackColor = true;
            // 
            // cmdImport
            // 
            this.cmdImport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdImport.Location = new System.Drawing.Point(557, 21);
            this.cmdImport.Margin = new System.Windows.Forms.Padding(10, 3, 3, 3);
            this.cmdImport.Name = "cmdImport";
            this.cmdImport.Size = new System.Drawing.Size(132, 30);
            this.cmdImport.TabIndex = 18;
            this.cmdImport.Text = "Import Evaluation Data";
            this.cmdImport.UseVisualStyleBackColor = true;
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // grdSections
            // 
            this.grdSections.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both;
            this.grdSections.AllowEditing = false;
            this.grdSections.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both;
            this.grdSections.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grdSections.AnnounceSelection = true;
            this.grdSections.ColumnInfo = resources.GetString("grdSections.ColumnInfo");
            this.grdSections.DefaultCollapsedNodeLevel = 5;
            this.grdSections.GroupDescriptions = ((System.Collections.Generic.IEnumerable<string>)(resources.GetObject("grdSections.GroupDescriptions")));
            this.grdSections.HideGroupedColumns = true;
            this.grdSections.HighlightSelectedNodes = true;
            this.grdSections.Location = new System.Drawing.Point(3, 31);
            this.grdSections.Name = "grdSections";
            this.grdSections.Rows.DefaultSize = 19;
            this.grdSections.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.grdSections.ShowCellLabels = true;
            this.grdSections.Size = new System.Drawing.Size(698, 286);
            this.grdSections.StyleInfo = resources.GetString("grdSections.StyleInfo");
            this.grdSections.TabIndex = 16;
            this.grdSections.Tree.Column = 1;
            this.grdSections.Tree.Indent = 20;
            this.grdSections.Tree.LineColor = System.Drawing.Color.Black;
            this.grdSections.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            this.grdSections.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf;
            // 
            // uscEvaluationSelection
            // 
            this.uscEvaluationSelection.Location = new System.Drawing.Point(0, 0);
            this.uscEvaluationSelection.Margin = new System.Windows.Forms.Padding(0);
            this.uscEvaluationSelection.Name = "uscEvaluationSelection";
            this.uscEvaluationSelection.Size = new System.Drawing.Size(397, 54);
            this.uscEvaluationSelection.TabIndex = 16;
            this.uscEvaluationSelection.TextProjectEditButtonName = "Evaluation Manager...";
            this.uscEvaluationSelection.TextProjectItemName = "Evaluation";
            // 
            // ProjectTreeSelector
            // 
            this.AcceptButton = this.cmdClose;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(716, 542);
            this.Controls.Add(this.tlpMain);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "ProjectTreeSelector";
            this.Text = "Evaluation checklist";
            this.tlpMain.ResumeLayout(false);
            this.grpChecklist.ResumeLayout(false);
            this.tlpSections.ResumeLayout(false);
            this.tlpSections.PerformLayout();
            this.tlpSectionCommands.ResumeLayout(false);
            this.tlpSectionCommands.PerformLayout();
            this.flpCreateAdhoc.ResumeLayout(false);
            this.grpInventory.ResumeLayout(false);
            this.grpInventory.PerformLayout();
            this.flpAddSections.ResumeLayout(false);
            this.flpTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.grdSections)).EndInit();
            this.ResumeLayout(false);

            }

#endregion


        }
    }
