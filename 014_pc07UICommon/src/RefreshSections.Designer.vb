<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RefreshSections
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RefreshSections))
    Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.c1gridDifferences = New SMS04AddIn.UI.C1FlexGridExtended()
    Me.cmdDeselectAll = New System.Windows.Forms.Button()
    Me.cmdSelectAll = New System.Windows.Forms.Button()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.tlpAll.SuspendLayout()
    CType(Me.c1gridDifferences, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'tlpAll
    '
    Me.tlpAll.ColumnCount = 5
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tlpAll.Controls.Add(Me.cmdCancel, 4, 1)
    Me.tlpAll.Controls.Add(Me.c1gridDifferences, 0, 0)
    Me.tlpAll.Controls.Add(Me.cmdDeselectAll, 1, 1)
    Me.tlpAll.Controls.Add(Me.cmdSelectAll, 0, 1)
    Me.tlpAll.Controls.Add(Me.cmdOK, 3, 1)
    Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlpAll.Location = New System.Drawing.Point(0, 0)
    Me.tlpAll.Margin = New System.Windows.Forms.Padding(2)
    Me.tlpAll.Name = "tlpAll"
    Me.tlpAll.RowCount = 2
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpAll.Size = New System.Drawing.Size(835, 345)
    Me.tlpAll.TabIndex = 0
    '
    'cmdCancel
    '
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(758, 313)
    Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(75, 30)
    Me.cmdCancel.TabIndex = 6
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'c1gridDifferences
    '
    Me.c1gridDifferences.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.c1gridDifferences.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
    Me.c1gridDifferences.AnnounceSelection = True
    Me.c1gridDifferences.ColumnInfo = resources.GetString("c1gridDifferences.ColumnInfo")
    Me.tlpAll.SetColumnSpan(Me.c1gridDifferences, 5)
    Me.c1gridDifferences.DefaultCollapsedNodeLevel = 5
    Me.c1gridDifferences.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c1gridDifferences.GroupDescriptions = CType(resources.GetObject("c1gridDifferences.GroupDescriptions"), System.Collections.Generic.IEnumerable(Of String))
    Me.c1gridDifferences.HideGroupedColumns = True
    Me.c1gridDifferences.HighlightSelectedNodes = True
    Me.c1gridDifferences.Location = New System.Drawing.Point(2, 2)
    Me.c1gridDifferences.Margin = New System.Windows.Forms.Padding(2)
    Me.c1gridDifferences.Name = "c1gridDifferences"
    Me.c1gridDifferences.Rows.DefaultSize = 25
    Me.c1gridDifferences.SelectionMode = System.Windows.Forms.SelectionMode.One
    Me.c1gridDifferences.ShowCellLabels = True
    Me.c1gridDifferences.Size = New System.Drawing.Size(831, 307)
    Me.c1gridDifferences.StyleInfo = resources.GetString("c1gridDifferences.StyleInfo")
    Me.c1gridDifferences.TabIndex = 5
    Me.c1gridDifferences.Tree.Column = 1
    Me.c1gridDifferences.Tree.Indent = 20
    Me.c1gridDifferences.Tree.LineColor = System.Drawing.Color.Black
    Me.c1gridDifferences.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
    Me.c1gridDifferences.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
    '
    'cmdDeselectAll
    '
    Me.cmdDeselectAll.Location = New System.Drawing.Point(105, 313)
    Me.cmdDeselectAll.Margin = New System.Windows.Forms.Padding(2)
    Me.cmdDeselectAll.Name = "cmdDeselectAll"
    Me.cmdDeselectAll.Size = New System.Drawing.Size(96, 30)
    Me.cmdDeselectAll.TabIndex = 4
    Me.cmdDeselectAll.Text = "Deselect All"
    Me.cmdDeselectAll.UseVisualStyleBackColor = True
    '
    'cmdSelectAll
    '
    Me.cmdSelectAll.Location = New System.Drawing.Point(2, 313)
    Me.cmdSelectAll.Margin = New System.Windows.Forms.Padding(2)
    Me.cmdSelectAll.Name = "cmdSelectAll"
    Me.cmdSelectAll.Size = New System.Drawing.Size(99, 30)
    Me.cmdSelectAll.TabIndex = 3
    Me.cmdSelectAll.Text = "Select All"
    Me.cmdSelectAll.UseVisualStyleBackColor = True
    '
    'cmdOK
    '
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Location = New System.Drawing.Point(697, 313)
    Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(57, 30)
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "OK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'RefreshSections
    '
    Me.AcceptButton = Me.cmdOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(835, 345)
    Me.Controls.Add(Me.tlpAll)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(2)
    Me.Name = "RefreshSections"
    Me.ShowIcon = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Refresh Section Properties"
    Me.tlpAll.ResumeLayout(False)
    CType(Me.c1gridDifferences, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents cmdDeselectAll As Button
  Friend WithEvents cmdSelectAll As Button
  Friend WithEvents c1gridDifferences As SMS04AddIn.UI.C1FlexGridExtended
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Private WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
