<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Section_SelectForLayerset
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Section_SelectForLayerset))
        Me.cmdNewAdHoc = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.grpLayerModelName = New System.Windows.Forms.GroupBox()
        Me.txtNewName = New System.Windows.Forms.TextBox()
        Me.grpSelectLocation = New System.Windows.Forms.GroupBox()
        Me.tlpLocationSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExplainAdhoc = New System.Windows.Forms.Label()
        Me.grdItems = New SMS04AddIn.UI.C1FlexGridExtended()
        Me.flpGridCommands = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdSelectConditional = New System.Windows.Forms.Button()
        Me.cmdSelectNone = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.C1FlexGridExtended1 = New SMS04AddIn.UI.C1FlexGridExtended()
        Me.tlpMain.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.grpLayerModelName.SuspendLayout()
        Me.grpSelectLocation.SuspendLayout()
        Me.tlpLocationSelection.SuspendLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpGridCommands.SuspendLayout()
        CType(Me.C1FlexGridExtended1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNewAdHoc
        '
        Me.cmdNewAdHoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNewAdHoc.Location = New System.Drawing.Point(394, 2)
        Me.cmdNewAdHoc.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdNewAdHoc.Name = "cmdNewAdHoc"
        Me.cmdNewAdHoc.Size = New System.Drawing.Size(160, 26)
        Me.cmdNewAdHoc.TabIndex = 6
        Me.cmdNewAdHoc.Text = "&New ad hoc section"
        Me.cmdNewAdHoc.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(480, 21)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Enabled = False
        Me.cmdOk.Location = New System.Drawing.Point(396, 21)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(80, 26)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpBottom, 0, 1)
        Me.tlpMain.Controls.Add(Me.grpSelectLocation, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.Padding = New System.Windows.Forms.Padding(10)
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(588, 622)
        Me.tlpMain.TabIndex = 8
        '
        'tlpBottom
        '
        Me.tlpBottom.AutoSize = True
        Me.tlpBottom.ColumnCount = 4
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpBottom.Controls.Add(Me.cmdOk, 2, 0)
        Me.tlpBottom.Controls.Add(Me.cmdCancel, 3, 0)
        Me.tlpBottom.Controls.Add(Me.grpLayerModelName, 0, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(13, 560)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 1
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(562, 49)
        Me.tlpBottom.TabIndex = 0
        '
        'grpLayerModelName
        '
        Me.grpLayerModelName.Controls.Add(Me.txtNewName)
        Me.grpLayerModelName.Location = New System.Drawing.Point(3, 3)
        Me.grpLayerModelName.Name = "grpLayerModelName"
        Me.grpLayerModelName.Size = New System.Drawing.Size(246, 43)
        Me.grpLayerModelName.TabIndex = 9
        Me.grpLayerModelName.TabStop = False
        Me.grpLayerModelName.Text = "Layer model(s) name (Leave blank for default)"
        '
        'txtNewName
        '
        Me.txtNewName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNewName.Location = New System.Drawing.Point(3, 16)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(240, 20)
        Me.txtNewName.TabIndex = 8
        '
        'grpSelectLocation
        '
        Me.grpSelectLocation.Controls.Add(Me.tlpLocationSelection)
        Me.grpSelectLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSelectLocation.Location = New System.Drawing.Point(13, 13)
        Me.grpSelectLocation.Name = "grpSelectLocation"
        Me.grpSelectLocation.Size = New System.Drawing.Size(562, 541)
        Me.grpSelectLocation.TabIndex = 9
        Me.grpSelectLocation.TabStop = False
        Me.grpSelectLocation.Text = "Select a section"
        '
        'tlpLocationSelection
        '
        Me.tlpLocationSelection.AutoSize = True
        Me.tlpLocationSelection.ColumnCount = 2
        Me.tlpLocationSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLocationSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpLocationSelection.Controls.Add(Me.lblExplainAdhoc, 0, 0)
        Me.tlpLocationSelection.Controls.Add(Me.cmdNewAdHoc, 1, 0)
        Me.tlpLocationSelection.Controls.Add(Me.grdItems, 0, 1)
        Me.tlpLocationSelection.Controls.Add(Me.flpGridCommands, 0, 2)
        Me.tlpLocationSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLocationSelection.Location = New System.Drawing.Point(3, 16)
        Me.tlpLocationSelection.Name = "tlpLocationSelection"
        Me.tlpLocationSelection.RowCount = 3
        Me.tlpLocationSelection.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpLocationSelection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLocationSelection.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpLocationSelection.Size = New System.Drawing.Size(556, 522)
        Me.tlpLocationSelection.TabIndex = 0
        '
        'lblExplainAdhoc
        '
        Me.lblExplainAdhoc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblExplainAdhoc.AutoSize = True
        Me.lblExplainAdhoc.Location = New System.Drawing.Point(3, 2)
        Me.lblExplainAdhoc.Name = "lblExplainAdhoc"
        Me.lblExplainAdhoc.Size = New System.Drawing.Size(382, 26)
        Me.lblExplainAdhoc.TabIndex = 8
        Me.lblExplainAdhoc.Text = "Select section(s) to create layer model(s).  You can also create ad hoc sections " &
    "which are not stored in the inventory."
        '
        'grdItems
        '
        Me.grdItems.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.grdItems.AllowEditing = False
        Me.grdItems.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.grdItems.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.grdItems.AnnounceSelection = True
        Me.grdItems.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.tlpLocationSelection.SetColumnSpan(Me.grdItems, 2)
        Me.grdItems.DefaultCollapsedNodeLevel = 5
        Me.grdItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdItems.GroupDescriptions = CType(resources.GetObject("grdItems.GroupDescriptions"), System.Collections.Generic.IEnumerable(Of String))
        Me.grdItems.HideGroupedColumns = True
        Me.grdItems.HighlightSelectedNodes = True
        Me.grdItems.Location = New System.Drawing.Point(3, 33)
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Rows.DefaultSize = 19
        Me.grdItems.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.grdItems.ShowCellLabels = True
        Me.grdItems.Size = New System.Drawing.Size(550, 446)
        Me.grdItems.StyleInfo = resources.GetString("grdItems.StyleInfo")
        Me.grdItems.TabIndex = 7
        Me.grdItems.Tree.Column = 0
        Me.grdItems.Tree.Indent = 20
        Me.grdItems.Tree.LineColor = System.Drawing.Color.Black
        Me.grdItems.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.grdItems.Tree.Style = CType((((C1.Win.C1FlexGrid.TreeStyleFlags.Lines Or C1.Win.C1FlexGrid.TreeStyleFlags.ButtonsInline) _
            Or C1.Win.C1FlexGrid.TreeStyleFlags.ButtonsInStartCell) _
            Or C1.Win.C1FlexGrid.TreeStyleFlags.ExpandEntireRow), C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'flpGridCommands
        '
        Me.flpGridCommands.AutoSize = True
        Me.tlpLocationSelection.SetColumnSpan(Me.flpGridCommands, 2)
        Me.flpGridCommands.Controls.Add(Me.cmdSelectAll)
        Me.flpGridCommands.Controls.Add(Me.cmdSelectConditional)
        Me.flpGridCommands.Controls.Add(Me.cmdSelectNone)
        Me.flpGridCommands.Location = New System.Drawing.Point(3, 485)
        Me.flpGridCommands.Name = "flpGridCommands"
        Me.flpGridCommands.Size = New System.Drawing.Size(102, 34)
        Me.flpGridCommands.TabIndex = 9
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Image = My.Resources.Resources.icons8_checked_checkbox_24
        Me.cmdSelectAll.Location = New System.Drawing.Point(2, 2)
        Me.cmdSelectAll.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(30, 30)
        Me.cmdSelectAll.TabIndex = 5
        Me.cmdSelectAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.cmdSelectAll, "Select all")
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdSelectConditional
        '
        Me.cmdSelectConditional.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectConditional.Image = My.Resources.Resources.icons8_conditionchecked_checkbox_24
        Me.cmdSelectConditional.Location = New System.Drawing.Point(36, 2)
        Me.cmdSelectConditional.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSelectConditional.Name = "cmdSelectConditional"
        Me.cmdSelectConditional.Size = New System.Drawing.Size(30, 30)
        Me.cmdSelectConditional.TabIndex = 6
        Me.cmdSelectConditional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.cmdSelectConditional, "Select sections with no layer models")
        Me.cmdSelectConditional.UseVisualStyleBackColor = True
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectNone.Image = My.Resources.Resources.icons8_unchecked_checkbox_24
        Me.cmdSelectNone.Location = New System.Drawing.Point(70, 2)
        Me.cmdSelectNone.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(30, 30)
        Me.cmdSelectNone.TabIndex = 7
        Me.cmdSelectNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.cmdSelectNone, "Select none")
        Me.cmdSelectNone.UseVisualStyleBackColor = True
        '
        'C1FlexGridExtended1
        '
        Me.C1FlexGridExtended1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.C1FlexGridExtended1.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.C1FlexGridExtended1.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.C1FlexGridExtended1.AnnounceSelection = True
        Me.C1FlexGridExtended1.ColumnInfo = "10,1,0,0,0,150,Columns:"
        Me.C1FlexGridExtended1.DefaultCollapsedNodeLevel = 5
        Me.C1FlexGridExtended1.GroupDescriptions = CType(resources.GetObject("C1FlexGridExtended1.GroupDescriptions"), System.Collections.Generic.IEnumerable(Of String))
        Me.C1FlexGridExtended1.HideGroupedColumns = True
        Me.C1FlexGridExtended1.HighlightSelectedNodes = True
        Me.C1FlexGridExtended1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridExtended1.Name = "C1FlexGridExtended1"
        Me.C1FlexGridExtended1.Rows.DefaultSize = 30
        Me.C1FlexGridExtended1.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.C1FlexGridExtended1.ShowCellLabels = True
        Me.C1FlexGridExtended1.Size = New System.Drawing.Size(240, 150)
        Me.C1FlexGridExtended1.StyleInfo = resources.GetString("C1FlexGridExtended1.StyleInfo")
        Me.C1FlexGridExtended1.TabIndex = 0
        Me.C1FlexGridExtended1.Tree.Column = 0
        Me.C1FlexGridExtended1.Tree.Indent = 20
        Me.C1FlexGridExtended1.Tree.LineColor = System.Drawing.Color.Black
        Me.C1FlexGridExtended1.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.C1FlexGridExtended1.Tree.Style = CType((((C1.Win.C1FlexGrid.TreeStyleFlags.Lines Or C1.Win.C1FlexGrid.TreeStyleFlags.ButtonsInline) _
            Or C1.Win.C1FlexGrid.TreeStyleFlags.ButtonsInStartCell) _
            Or C1.Win.C1FlexGrid.TreeStyleFlags.ExpandEntireRow), C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'Section_SelectForLayerset
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(588, 622)
        Me.Controls.Add(Me.tlpMain)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Section_SelectForLayerset"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "<Title Loaded at runtime>"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.grpLayerModelName.ResumeLayout(False)
        Me.grpLayerModelName.PerformLayout()
        Me.grpSelectLocation.ResumeLayout(False)
        Me.grpSelectLocation.PerformLayout()
        Me.tlpLocationSelection.ResumeLayout(False)
        Me.tlpLocationSelection.PerformLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpGridCommands.ResumeLayout(False)
        CType(Me.C1FlexGridExtended1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1FlexGridExtended1 As SMS04AddIn.UI.C1FlexGridExtended
    Friend WithEvents cmdNewAdHoc As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOk As Button
    Friend WithEvents grdItems As SMS04AddIn.UI.C1FlexGridExtended
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpBottom As TableLayoutPanel
    Friend WithEvents txtNewName As TextBox
    Friend WithEvents grpSelectLocation As GroupBox
    Friend WithEvents tlpLocationSelection As TableLayoutPanel
    Friend WithEvents lblExplainAdhoc As Label
    Friend WithEvents grpLayerModelName As GroupBox
    Friend WithEvents flpGridCommands As FlowLayoutPanel
    Friend WithEvents cmdSelectAll As Button
    Friend WithEvents cmdSelectConditional As Button
    Friend WithEvents cmdSelectNone As Button
    Friend WithEvents ToolTip As ToolTip
End Class
