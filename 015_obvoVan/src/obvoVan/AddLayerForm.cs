/*
 * A modal dialog for picking a layer type and a material from a tree grid, used either to add a
 * new layer or to change an existing layer's type. The constructor only stores the controller, the
 * selected layer and the add/change flag. Start then builds the grid helper from them, sets the
 * title and shows the dialog. After Start returns, callers read OkSelected and the two ID
 * properties.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using peldeNia;
using pcToolsCore;
using SMS04AddIn.UI;

namespace obvoVan
{
    public class AddLayerForm : Form
    {
        ILayer _selectedLayer;
        LayerMaterialSelectionGrid _gridHelper;
        EvaluationWithLayerset_ControllerBase _controller;
        /// <summary>
        /// Stays false when the dialog is closed by Cancel, Escape or the window's close box.
        /// </summary>
        public bool OkSelected = false;
        private IContainer components = null;
        private Button cmdOk;
        private Button cmdCancel;
        private TableLayoutPanel tlpMain;
        private FlowLayoutPanel flpCommands;
        private C1FlexGridExtended flexgridLayertypes;
        bool _isAdd = true;
        List<BindingBase> Bindings = new List<BindingBase>();

        public AddLayerForm(EvaluationWithLayerset_ControllerBase controller, ILayer selectedLayer = null, bool isAdd = true)
        {
            _controller = controller;
            _isAdd = isAdd;
            _selectedLayer = selectedLayer; 
            InitializeComponent();
        }

        public string UID_LayerType
        {
            // Returns null until Start has created the grid helper.
            get { return _gridHelper?.SelectedItem.LayerID; }
        }
        
        public string UID_MaterialType
        {
            get { return _gridHelper?.SelectedItem.MaterialID; }
        }        

        public void Start()
        {
            _gridHelper = new LayerMaterialSelectionGrid(_controller, this, flexgridLayertypes, cmdOk, _selectedLayer, _isAdd);
            Bindings.Add(_gridHelper);

            _gridHelper.OnSelectionDoubleClick += new LayerMaterialSelectionGrid.SelectionDoubleClick(gridSelectionDoubleClickHandler);
            this.Text = _isAdd ? "Add New Layer" : "Change Layer Type";
            // Blocks until cmdOk_Click or cmdCancel_Click closes the form.
            ShowDialog();
        }

        //Added a delegate here that triggers the Ok button.
        private void gridSelectionDoubleClickHandler()
        {
            // A double-click with an empty layer or material ID leaves the dialog open.
            if (UID_LayerType != "" && UID_MaterialType != "")
            {
                cmdOk_Click(this, null);
            }
        }

        private void cmdOk_Click(object sender, EventArgs e)
        {   
            // Set before Close, so the value is already in place when ShowDialog returns to
            // Start's caller.
            OkSelected = true;
            this.Close();
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AddLayerForm));
            this.cmdOk = new Button();
            this.cmdCancel = new Button();
            this.tlpMain = new TableLayoutPanel();
            this.flpCommands = new FlowLayoutPanel();
            this.flexgridLayertypes = new C1FlexGridExtended();
            this.tlpMain.SuspendLayout();
            this.flpCommands.SuspendLayout();
            ((ISupportInitialize)(this.flexgridLayertypes)).BeginInit();
            this.SuspendLayout();
            // 
            // cmdOk
            // 
            this.cmdOk.Location = new Point(3, 3);
            this.cmdOk.Name = "cmdOk";
            this.cmdOk.Size = new Size(80, 26);
            this.cmdOk.TabIndex = 4;
            this.cmdOk.Text = "Ok";
            this.cmdOk.UseVisualStyleBackColor = true;
            this.cmdOk.Click += new EventHandler(this.cmdOk_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.DialogResult = DialogResult.Cancel;
            this.cmdCancel.Location = new Point(89, 3);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new Size(80, 26);
            this.cmdCancel.TabIndex = 5;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new EventHandler(this.cmdCancel_Click);
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 1;
            this.tlpMain.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.flpCommands, 0, 1);
            this.tlpMain.Controls.Add(this.flexgridLayertypes, 0, 0);
            this.tlpMain.Dock = DockStyle.Fill;
            this.tlpMain.Location = new Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.Padding = new Padding(10);
            this.tlpMain.RowCount = 2;
            this.tlpMain.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new RowStyle());
            this.tlpMain.Size = new Size(483, 495);
            this.tlpMain.TabIndex = 6;
            // 
            // flpCommands
            // 
            this.flpCommands.Anchor = AnchorStyles.Right;
            this.flpCommands.AutoSize = true;
            this.flpCommands.Controls.Add(this.cmdCancel);
            this.flpCommands.Controls.Add(this.cmdOk);
            this.flpCommands.FlowDirection = FlowDirection.RightToLeft;
            this.flpCommands.Location = new Point(298, 450);
            this.flpCommands.Name = "flpCommands";
            this.flpCommands.Size = new Size(172, 32);
            this.flpCommands.TabIndex = 7;
            // 
            // flexgridLayertypes
            // 
            this.flexgridLayertypes.AllowDragging = AllowDraggingEnum.Both;
            this.flexgridLayertypes.AllowMerging = AllowMergingEnum.FixedOnly;
            this.flexgridLayertypes.AllowResizing = AllowResizingEnum.Both;
            this.flexgridLayertypes.AnnounceSelection = true;
            this.flexgridLayertypes.AutoGenerateColumns = false;
            this.flexgridLayertypes.ColumnInfo = resources.GetString("flexgridLayertypes.ColumnInfo");
            this.flexgridLayertypes.DefaultCollapsedNodeLevel = 5;
            this.flexgridLayertypes.Dock = DockStyle.Fill;
            this.flexgridLayertypes.GroupDescriptions = ((IEnumerable<string>)(resources.GetObject("flexgridLayertypes.GroupDescriptions")));
            this.flexgridLayertypes.HideGroupedColumns = true;
            this.flexgridLayertypes.HighLight = HighLightEnum.WithFocus;
            this.flexgridLayertypes.HighlightSelectedNodes = true;
            this.flexgridLayertypes.Location = new Point(13, 13);
            this.flexgridLayertypes.Name = "flexgridLayertypes";
            this.flexgridLayertypes.Rows.DefaultSize = 19;
            this.flexgridLayertypes.SelectionMode = SelectionMode.One;
            this.flexgridLayertypes.ShowCellLabels = true;
            this.flexgridLayertypes.Size = new Size(457, 431);
            this.flexgridLayertypes.StyleInfo = resources.GetString("flexgridLayertypes.StyleInfo");
            this.flexgridLayertypes.TabIndex = 8;
            this.flexgridLayertypes.Tree.Column = 1;
            this.flexgridLayertypes.Tree.Indent = 20;
            this.flexgridLayertypes.Tree.LineColor = Color.Black;
            this.flexgridLayertypes.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            this.flexgridLayertypes.Tree.Style = TreeStyleFlags.Lines | TreeStyleFlags.Symbols | TreeStyleFlags.ButtonBar | TreeStyleFlags.Leaf;
            // 
            // AddLayerForm
            // 
            this.AcceptButton = this.cmdOk;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new Size(483, 495);
            this.Controls.Add(this.tlpMain);
            this.Name = "AddLayerForm";
            this.ShowIcon = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Add New Layer";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpCommands.ResumeLayout(false);
            ((ISupportInitialize)(this.flexgridLayertypes)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
