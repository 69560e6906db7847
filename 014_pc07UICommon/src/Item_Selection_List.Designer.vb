<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item_Selection_List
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
        Me.cmdAddUsingQueryTool = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.grdSections = New System.Windows.Forms.DataGridView()
        Me.cmdSaveChanges = New System.Windows.Forms.Button()
        Me.cmdAllLEEP = New System.Windows.Forms.Button()
        Me.cmdAllAPE = New System.Windows.Forms.Button()
        Me.cmdAllDCP = New System.Windows.Forms.Button()
        Me.cmdClearAll = New System.Windows.Forms.Button()
        Me.cmbNonDesignProjects = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbSites = New System.Windows.Forms.ComboBox()
        CType(Me.grdSections,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TableLayoutPanel1.SuspendLayout
        Me.TableLayoutPanel2.SuspendLayout
        Me.TableLayoutPanel3.SuspendLayout
        Me.SuspendLayout
        '
        'cmdAddUsingQueryTool
        '
        Me.cmdAddUsingQueryTool.Location = New System.Drawing.Point(2, 2)
        Me.cmdAddUsingQueryTool.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAddUsingQueryTool.Name = "cmdAddUsingQueryTool"
        Me.cmdAddUsingQueryTool.Size = New System.Drawing.Size(177, 43)
        Me.cmdAddUsingQueryTool.TabIndex = 0
        Me.cmdAddUsingQueryTool.Text = "Add Sections Using Query tool"
        Me.cmdAddUsingQueryTool.UseVisualStyleBackColor = true
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(415, 2)
        Me.cmdRemove.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(79, 43)
        Me.cmdRemove.TabIndex = 2
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.UseVisualStyleBackColor = true
        '
        'grdSections
        '
        Me.grdSections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSections.Location = New System.Drawing.Point(22, 95)
        Me.grdSections.Margin = New System.Windows.Forms.Padding(2)
        Me.grdSections.Name = "grdSections"
        Me.grdSections.RowTemplate.Height = 28
        Me.grdSections.Size = New System.Drawing.Size(492, 419)
        Me.grdSections.TabIndex = 3
        '
        'cmdSaveChanges
        '
        Me.cmdSaveChanges.AutoSize = true
        Me.cmdSaveChanges.Location = New System.Drawing.Point(332, 2)
        Me.cmdSaveChanges.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSaveChanges.Name = "cmdSaveChanges"
        Me.cmdSaveChanges.Size = New System.Drawing.Size(79, 43)
        Me.cmdSaveChanges.TabIndex = 4
        Me.cmdSaveChanges.Text = "Save"
        Me.cmdSaveChanges.UseVisualStyleBackColor = true
        '
        'cmdAllLEEP
        '
        Me.cmdAllLEEP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdAllLEEP.Location = New System.Drawing.Point(2, 2)
        Me.cmdAllLEEP.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAllLEEP.Name = "cmdAllLEEP"
        Me.cmdAllLEEP.Size = New System.Drawing.Size(70, 29)
        Me.cmdAllLEEP.TabIndex = 5
        Me.cmdAllLEEP.Text = "All LEEP"
        Me.cmdAllLEEP.UseVisualStyleBackColor = true
        '
        'cmdAllAPE
        '
        Me.cmdAllAPE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdAllAPE.Location = New System.Drawing.Point(76, 2)
        Me.cmdAllAPE.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAllAPE.Name = "cmdAllAPE"
        Me.cmdAllAPE.Size = New System.Drawing.Size(70, 29)
        Me.cmdAllAPE.TabIndex = 6
        Me.cmdAllAPE.Text = "All APE"
        Me.cmdAllAPE.UseVisualStyleBackColor = true
        '
        'cmdAllDCP
        '
        Me.cmdAllDCP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdAllDCP.Location = New System.Drawing.Point(150, 2)
        Me.cmdAllDCP.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAllDCP.Name = "cmdAllDCP"
        Me.cmdAllDCP.Size = New System.Drawing.Size(70, 29)
        Me.cmdAllDCP.TabIndex = 7
        Me.cmdAllDCP.Text = "All DCP"
        Me.cmdAllDCP.UseVisualStyleBackColor = true
        Me.cmdAllDCP.Visible = false
        '
        'cmdClearAll
        '
        Me.cmdClearAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdClearAll.Location = New System.Drawing.Point(424, 2)
        Me.cmdClearAll.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdClearAll.Name = "cmdClearAll"
        Me.cmdClearAll.Size = New System.Drawing.Size(70, 29)
        Me.cmdClearAll.TabIndex = 8
        Me.cmdClearAll.Text = "Clear All"
        Me.cmdClearAll.UseVisualStyleBackColor = true
        '
        'cmbNonDesignProjects
        '
        Me.cmbNonDesignProjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbNonDesignProjects.FormattingEnabled = true
        Me.cmbNonDesignProjects.Location = New System.Drawing.Point(22, 27)
        Me.cmbNonDesignProjects.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbNonDesignProjects.Name = "cmbNonDesignProjects"
        Me.cmbNonDesignProjects.Size = New System.Drawing.Size(492, 21)
        Me.cmbNonDesignProjects.TabIndex = 9
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAllLEEP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAllAPE, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAllDCP, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdClearAll, 4, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(20, 50)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(496, 43)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbNonDesignProjects, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.grdSections, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbSites, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(536, 583)
        Me.TableLayoutPanel2.TabIndex = 11
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdAddUsingQueryTool, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdSaveChanges, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdRemove, 3, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(20, 516)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(496, 47)
        Me.TableLayoutPanel3.TabIndex = 12
        '
        'cmbSites
        '
        Me.cmbSites.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbSites.FormattingEnabled = true
        Me.cmbSites.Location = New System.Drawing.Point(22, 2)
        Me.cmbSites.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSites.Name = "cmbSites"
        Me.cmbSites.Size = New System.Drawing.Size(492, 21)
        Me.cmbSites.TabIndex = 13
        '
        'Item_Selection_List
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 583)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Item_Selection_List"
        Me.ShowIcon = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item_Selection_List"
        CType(Me.grdSections,System.ComponentModel.ISupportInitialize).EndInit
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.TableLayoutPanel3.ResumeLayout(false)
        Me.TableLayoutPanel3.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents cmdAddUsingQueryTool As Button
    Friend WithEvents cmdRemove As Button
    Friend WithEvents grdSections As DataGridView
    Friend WithEvents cmdSaveChanges As Button
    Friend WithEvents cmdAllLEEP As Button
    Friend WithEvents cmdAllAPE As Button
    Friend WithEvents cmdAllDCP As Button
    Friend WithEvents cmdClearAll As Button
    Friend WithEvents cmbNonDesignProjects As ComboBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents cmbSites As ComboBox
End Class
