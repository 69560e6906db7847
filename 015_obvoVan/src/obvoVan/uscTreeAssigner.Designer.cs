namespace obvoVan
{
    partial class uscTreeAssigner
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(uscTreeAssigner));
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.grpTreeItems = new System.Windows.Forms.GroupBox();
            this.tlpTree = new System.Windows.Forms.TableLayoutPanel();
            this.cmdAssign = new System.Windows.Forms.Button();
            this.treeAssignment = new System.Windows.Forms.TreeView();
            this.SectionImageList = new System.Windows.Forms.ImageList(this.components);
            this.cmdUnassign = new System.Windows.Forms.Button();
            this.chkCollapseStructure = new System.Windows.Forms.CheckBox();
            this.grpListItems = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.cmdDeleteTest = new System.Windows.Forms.Button();
            this.cmdAutoAssign = new System.Windows.Forms.Button();
            this.LstUnassigned = new System.Windows.Forms.ListBox();
            this.tlpMain.SuspendLayout();
            this.grpTreeItems.SuspendLayout();
            this.tlpTree.SuspendLayout();
            this.grpListItems.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Controls.Add(this.grpTreeItems, 1, 0);
            this.tlpMain.Controls.Add(this.grpListItems, 0, 0);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 1;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Size = new System.Drawing.Size(536, 471);
            this.tlpMain.TabIndex = 21;
            // 
            // grpTreeItems
            // 
            this.grpTreeItems.Controls.Add(this.tlpTree);
            this.grpTreeItems.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpTreeItems.Location = new System.Drawing.Point(209, 3);
            this.grpTreeItems.Name = "grpTreeItems";
            this.grpTreeItems.Size = new System.Drawing.Size(324, 465);
            this.grpTreeItems.TabIndex = 19;
            this.grpTreeItems.TabStop = false;
            this.grpTreeItems.Text = "Tree items";
            // 
            // tlpTree
            // 
            this.tlpTree.ColumnCount = 2;
            this.tlpTree.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTree.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTree.Controls.Add(this.cmdAssign, 0, 2);
            this.tlpTree.Controls.Add(this.treeAssignment, 0, 1);
            this.tlpTree.Controls.Add(this.cmdUnassign, 1, 2);
            this.tlpTree.Controls.Add(this.chkCollapseStructure, 0, 0);
            this.tlpTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpTree.Location = new System.Drawing.Point(3, 16);
            this.tlpTree.Name = "tlpTree";
            this.tlpTree.RowCount = 3;
            this.tlpTree.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpTree.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTree.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpTree.Size = new System.Drawing.Size(318, 446);
            this.tlpTree.TabIndex = 19;
            // 
            // cmdAssign
            // 
            this.cmdAssign.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.cmdAssign.Location = new System.Drawing.Point(19, 417);
            this.cmdAssign.Name = "cmdAssign";
            this.cmdAssign.Size = new System.Drawing.Size(120, 26);
            this.cmdAssign.TabIndex = 8;
            this.cmdAssign.Text = "Assign (from list)";
            this.cmdAssign.UseVisualStyleBackColor = true;
            // 
            // treeAssignment
            // 
            this.treeAssignment.AllowDrop = true;
            this.tlpTree.SetColumnSpan(this.treeAssignment, 2);
            this.treeAssignment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeAssignment.HideSelection = false;
            this.treeAssignment.ImageIndex = 0;
            this.treeAssignment.ImageList = this.SectionImageList;
            this.treeAssignment.Location = new System.Drawing.Point(3, 26);
            this.treeAssignment.Name = "treeAssignment";
            this.treeAssignment.SelectedImageIndex = 0;
            this.treeAssignment.ShowNodeToolTips = true;
            this.treeAssignment.Size = new System.Drawing.Size(312, 385);
            this.treeAssignment.StateImageList = this.SectionImageList;
            this.treeAssignment.TabIndex = 18;
            // 
            // SectionImageList
            // 
            this.SectionImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("SectionImageList.ImageStream")));
            this.SectionImageList.TransparentColor = System.Drawing.Color.White;
            this.SectionImageList.Images.SetKeyName(0, "IncompleteIcon.png");
            this.SectionImageList.Images.SetKeyName(1, "CompleteIcon.png");
            this.SectionImageList.Images.SetKeyName(2, "GrayInfo.png");
            this.SectionImageList.Images.SetKeyName(3, "selected.png");
            // 
            // cmdUnassign
            // 
            this.cmdUnassign.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.cmdUnassign.Location = new System.Drawing.Point(178, 417);
            this.cmdUnassign.Name = "cmdUnassign";
            this.cmdUnassign.Size = new System.Drawing.Size(120, 26);
            this.cmdUnassign.TabIndex = 9;
            this.cmdUnassign.Text = "Remove (from tree)";
            this.cmdUnassign.UseVisualStyleBackColor = true;
            // 
            // chkCollapseStructure
            // 
            this.chkCollapseStructure.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.chkCollapseStructure.AutoSize = true;
            this.tlpTree.SetColumnSpan(this.chkCollapseStructure, 2);
            this.chkCollapseStructure.Location = new System.Drawing.Point(176, 3);
            this.chkCollapseStructure.Name = "chkCollapseStructure";
            this.chkCollapseStructure.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.chkCollapseStructure.Size = new System.Drawing.Size(139, 17);
            this.chkCollapseStructure.TabIndex = 19;
            this.chkCollapseStructure.Text = "Flatten section structure";
            this.chkCollapseStructure.UseVisualStyleBackColor = true;
            this.chkCollapseStructure.CheckedChanged += new System.EventHandler(this.chkCollapseStructure_CheckedChanged);
            // 
            // grpListItems
            // 
            this.grpListItems.Controls.Add(this.tableLayoutPanel2);
            this.grpListItems.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpListItems.Location = new System.Drawing.Point(3, 3);
            this.grpListItems.Name = "grpListItems";
            this.grpListItems.Size = new System.Drawing.Size(200, 465);
            this.grpListItems.TabIndex = 18;
            this.grpListItems.TabStop = false;
            this.grpListItems.Text = "List items";
            // 
            // tableLayoutPanel2
            // 
            this.tableLayoutPanel2.ColumnCount = 1;
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.Controls.Add(this.cmdDeleteTest, 0, 2);
            this.tableLayoutPanel2.Controls.Add(this.cmdAutoAssign, 0, 0);
            this.tableLayoutPanel2.Controls.Add(this.LstUnassigned, 0, 1);
            this.tableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel2.Location = new System.Drawing.Point(3, 16);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            this.tableLayoutPanel2.RowCount = 3;
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel2.Size = new System.Drawing.Size(194, 446);
            this.tableLayoutPanel2.TabIndex = 22;
            // 
            // cmdDeleteTest
            // 
            this.cmdDeleteTest.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.cmdDeleteTest.Enabled = false;
            this.cmdDeleteTest.Location = new System.Drawing.Point(22, 417);
            this.cmdDeleteTest.Name = "cmdDeleteTest";
            this.cmdDeleteTest.Size = new System.Drawing.Size(150, 26);
            this.cmdDeleteTest.TabIndex = 23;
            this.cmdDeleteTest.Text = "Delete unassigned test";
            this.cmdDeleteTest.UseVisualStyleBackColor = true;
            this.cmdDeleteTest.Click += new System.EventHandler(this.cmdDeleteTest_Click);
            // 
            // cmdAutoAssign
            // 
            this.cmdAutoAssign.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.cmdAutoAssign.Location = new System.Drawing.Point(46, 3);
            this.cmdAutoAssign.Name = "cmdAutoAssign";
            this.cmdAutoAssign.Size = new System.Drawing.Size(101, 26);
            this.cmdAutoAssign.TabIndex = 1;
            this.cmdAutoAssign.Text = "&Auto Assign";
            this.cmdAutoAssign.UseVisualStyleBackColor = true;
            // 
            // LstUnassigned
            // 
            this.LstUnassigned.AllowDrop = true;
            this.LstUnassigned.CausesValidation = false;
            this.LstUnassigned.Cursor = System.Windows.Forms.Cursors.Default;
            this.LstUnassigned.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LstUnassigned.FormattingEnabled = true;
            this.LstUnassigned.Location = new System.Drawing.Point(3, 35);
            this.LstUnassigned.Name = "LstUnassigned";
            this.LstUnassigned.Size = new System.Drawing.Size(188, 376);
            this.LstUnassigned.TabIndex = 0;
            // 
            // uscTreeAssigner
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpMain);
            this.Name = "uscTreeAssigner";
            this.Size = new System.Drawing.Size(536, 471);
            this.tlpMain.ResumeLayout(false);
            this.grpTreeItems.ResumeLayout(false);
            this.tlpTree.ResumeLayout(false);
            this.tlpTree.PerformLayout();
            this.grpListItems.ResumeLayout(false);
            this.tableLayoutPanel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.GroupBox grpTreeItems;
        private System.Windows.Forms.TreeView treeAssignment;
        private System.Windows.Forms.Button cmdUnassign;
        private System.Windows.Forms.Button cmdAssign;
        private System.Windows.Forms.GroupBox grpListItems;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.ListBox LstUnassigned;
        private System.Windows.Forms.Button cmdAutoAssign;
        private System.Windows.Forms.ImageList SectionImageList;
        private System.Windows.Forms.TableLayoutPanel tlpTree;
        private System.Windows.Forms.CheckBox chkCollapseStructure;
        private System.Windows.Forms.Button cmdDeleteTest;
    }
}
