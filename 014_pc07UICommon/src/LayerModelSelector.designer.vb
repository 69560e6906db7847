<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayerModelSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayerModelSelector))
        Me.cmdNewAdHoc = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.txtNewName = New System.Windows.Forms.TextBox()
        Me.lblNewName = New System.Windows.Forms.Label()
        Me.grdItems = New SMS04AddIn.UI.C1FlexGridExtended()
        Me.C1FlexGridExtended1 = New SMS04AddIn.UI.C1FlexGridExtended()
        Me.tlpMain.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGridExtended1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNewAdHoc
        '
        Me.cmdNewAdHoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNewAdHoc.Location = New System.Drawing.Point(3, 39)
        Me.cmdNewAdHoc.Name = "cmdNewAdHoc"
        Me.cmdNewAdHoc.Size = New System.Drawing.Size(240, 51)
        Me.cmdNewAdHoc.TabIndex = 6
        Me.cmdNewAdHoc.Text = "&New Ad Hoc Section"
        Me.cmdNewAdHoc.UseVisualStyleBackColor = True
        Me.cmdNewAdHoc.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(705, 39)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(136, 51)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(563, 39)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(136, 51)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "&Select"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpBottom, 0, 1)
        Me.tlpMain.Controls.Add(Me.grdItems, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.Padding = New System.Windows.Forms.Padding(15)
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(882, 649)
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
        Me.tlpBottom.Controls.Add(Me.cmdNewAdHoc, 0, 1)
        Me.tlpBottom.Controls.Add(Me.cmdOk, 2, 1)
        Me.tlpBottom.Controls.Add(Me.cmdCancel, 3, 1)
        Me.tlpBottom.Controls.Add(Me.txtNewName, 1, 0)
        Me.tlpBottom.Controls.Add(Me.lblNewName, 0, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(19, 536)
        Me.tlpBottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 2
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpBottom.Size = New System.Drawing.Size(844, 93)
        Me.tlpBottom.TabIndex = 0
        '
        'txtNewName
        '
        Me.tlpBottom.SetColumnSpan(Me.txtNewName, 3)
        Me.txtNewName.Location = New System.Drawing.Point(294, 5)
        Me.txtNewName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(242, 26)
        Me.txtNewName.TabIndex = 8
        Me.txtNewName.Visible = False
        '
        'lblNewName
        '
        Me.lblNewName.AutoSize = True
        Me.lblNewName.Location = New System.Drawing.Point(4, 0)
        Me.lblNewName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNewName.Name = "lblNewName"
        Me.lblNewName.Size = New System.Drawing.Size(282, 20)
        Me.lblNewName.TabIndex = 7
        Me.lblNewName.Text = "Enter a Name for the New Layer Model"
        Me.lblNewName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNewName.Visible = False
        '
        'grdItems
        '
        Me.grdItems.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.grdItems.AllowEditing = False
        Me.grdItems.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.grdItems.AllowResizing = CType((C1.Win.C1FlexGrid.AllowResizingEnum.Columns Or C1.Win.C1FlexGrid.AllowResizingEnum.Rows), C1.Win.C1FlexGrid.AllowResizingEnum)
        Me.grdItems.AnnounceSelection = True
        Me.grdItems.ColumnInfo = resources.GetString("grdItems.ColumnInfo")
        Me.grdItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdItems.ExtendLastCol = True
        Me.grdItems.HideGroupedColumns = True
        Me.grdItems.HighlightSelectedNodes = True
        Me.grdItems.Location = New System.Drawing.Point(19, 20)
        Me.grdItems.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Rows.DefaultSize = 19
        Me.grdItems.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.grdItems.ShowCellLabels = True
        Me.grdItems.Size = New System.Drawing.Size(844, 506)
        Me.grdItems.StyleInfo = resources.GetString("grdItems.StyleInfo")
        Me.grdItems.TabIndex = 7
        Me.grdItems.Tree.Column = 0
        Me.grdItems.Tree.Indent = 20
        Me.grdItems.Tree.LineColor = System.Drawing.Color.Black
        Me.grdItems.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.grdItems.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
        '
        'C1FlexGridExtended1
        '
        Me.C1FlexGridExtended1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.C1FlexGridExtended1.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.C1FlexGridExtended1.AllowResizing = CType((C1.Win.C1FlexGrid.AllowResizingEnum.Columns Or C1.Win.C1FlexGrid.AllowResizingEnum.Rows), C1.Win.C1FlexGrid.AllowResizingEnum)
        Me.C1FlexGridExtended1.AnnounceSelection = True
        Me.C1FlexGridExtended1.ColumnInfo = resources.GetString("C1FlexGridExtended1.ColumnInfo")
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
        Me.C1FlexGridExtended1.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
        '
        'LayerModelSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(882, 649)
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "LayerModelSelector"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Layer Model"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGridExtended1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents C1FlexGridExtended1 As SMS04AddIn.UI.C1FlexGridExtended
    Friend WithEvents cmdNewAdHoc As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents grdItems As SMS04AddIn.UI.C1FlexGridExtended
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtNewName As System.Windows.Forms.TextBox
    Friend WithEvents lblNewName As System.Windows.Forms.Label
End Class
