<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Evaluation_Projects_New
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
    Me.lblProjName = New System.Windows.Forms.Label()
    Me.lblDate = New System.Windows.Forms.Label()
    Me.dtpDefaultDate = New System.Windows.Forms.DateTimePicker()
    Me.txtProjName = New System.Windows.Forms.TextBox()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
    Me.optUseQueryTool = New System.Windows.Forms.RadioButton()
    Me.optIncludeAllSections = New System.Windows.Forms.RadioButton()
    Me.optStartEmpty = New System.Windows.Forms.RadioButton()
    Me.cmdImport = New System.Windows.Forms.Button()
    Me.flpCommands = New System.Windows.Forms.FlowLayoutPanel()
    Me.tlpMain.SuspendLayout()
    Me.flpCommands.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblProjName
    '
    Me.lblProjName.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.lblProjName.AutoSize = True
    Me.lblProjName.Location = New System.Drawing.Point(34, 9)
    Me.lblProjName.Name = "lblProjName"
    Me.lblProjName.Size = New System.Drawing.Size(86, 13)
    Me.lblProjName.TabIndex = 14
    Me.lblProjName.Text = "Evaluation name"
    '
    'lblDate
    '
    Me.lblDate.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.lblDate.AutoSize = True
    Me.lblDate.Location = New System.Drawing.Point(3, 41)
    Me.lblDate.Name = "lblDate"
    Me.lblDate.Size = New System.Drawing.Size(117, 13)
    Me.lblDate.TabIndex = 13
    Me.lblDate.Text = "Default evaluation date"
    '
    'dtpDefaultDate
    '
    Me.dtpDefaultDate.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.dtpDefaultDate.Location = New System.Drawing.Point(126, 38)
    Me.dtpDefaultDate.Name = "dtpDefaultDate"
    Me.dtpDefaultDate.Size = New System.Drawing.Size(243, 20)
    Me.dtpDefaultDate.TabIndex = 12
    '
    'txtProjName
    '
    Me.txtProjName.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.txtProjName.Location = New System.Drawing.Point(126, 6)
    Me.txtProjName.Name = "txtProjName"
    Me.txtProjName.Size = New System.Drawing.Size(243, 20)
    Me.txtProjName.TabIndex = 11
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(412, 3)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
    Me.cmdCancel.TabIndex = 16
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.Location = New System.Drawing.Point(326, 3)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(80, 26)
    Me.cmdOK.TabIndex = 15
    Me.cmdOK.Text = "Ok"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'tlpMain
    '
    Me.tlpMain.ColumnCount = 2
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpMain.Controls.Add(Me.lblProjName, 0, 0)
    Me.tlpMain.Controls.Add(Me.lblDate, 0, 1)
    Me.tlpMain.Controls.Add(Me.txtProjName, 1, 0)
    Me.tlpMain.Controls.Add(Me.dtpDefaultDate, 1, 1)
    Me.tlpMain.Controls.Add(Me.optUseQueryTool, 1, 3)
    Me.tlpMain.Controls.Add(Me.optIncludeAllSections, 1, 2)
    Me.tlpMain.Controls.Add(Me.optStartEmpty, 1, 4)
    Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlpMain.Location = New System.Drawing.Point(0, 0)
    Me.tlpMain.Name = "tlpMain"
    Me.tlpMain.RowCount = 6
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpMain.Size = New System.Drawing.Size(495, 249)
    Me.tlpMain.TabIndex = 18
    '
    'optUseQueryTool
    '
    Me.optUseQueryTool.AutoSize = True
    Me.optUseQueryTool.Dock = System.Windows.Forms.DockStyle.Fill
    Me.optUseQueryTool.Location = New System.Drawing.Point(126, 90)
    Me.optUseQueryTool.Name = "optUseQueryTool"
    Me.optUseQueryTool.Size = New System.Drawing.Size(366, 17)
    Me.optUseQueryTool.TabIndex = 19
    Me.optUseQueryTool.TabStop = True
    Me.optUseQueryTool.Text = "Select sections to include, using the Query Tool, after create."
    Me.optUseQueryTool.UseVisualStyleBackColor = True
    '
    'optIncludeAllSections
    '
    Me.optIncludeAllSections.AutoSize = True
    Me.optIncludeAllSections.Dock = System.Windows.Forms.DockStyle.Fill
    Me.optIncludeAllSections.Location = New System.Drawing.Point(126, 67)
    Me.optIncludeAllSections.Name = "optIncludeAllSections"
    Me.optIncludeAllSections.Size = New System.Drawing.Size(366, 17)
    Me.optIncludeAllSections.TabIndex = 0
    Me.optIncludeAllSections.TabStop = True
    Me.optIncludeAllSections.Text = "Include All Sections (PCASE 209 default behavior)"
    Me.optIncludeAllSections.UseVisualStyleBackColor = True
    '
    'optStartEmpty
    '
    Me.optStartEmpty.AutoSize = True
    Me.optStartEmpty.Dock = System.Windows.Forms.DockStyle.Fill
    Me.optStartEmpty.Location = New System.Drawing.Point(126, 113)
    Me.optStartEmpty.Name = "optStartEmpty"
    Me.optStartEmpty.Size = New System.Drawing.Size(366, 17)
    Me.optStartEmpty.TabIndex = 20
    Me.optStartEmpty.TabStop = True
    Me.optStartEmpty.Text = "Add Sections Later"
    Me.optStartEmpty.UseVisualStyleBackColor = True
    '
    'cmdImport
    '
    Me.cmdImport.Location = New System.Drawing.Point(83, 3)
    Me.cmdImport.Margin = New System.Windows.Forms.Padding(3, 3, 100, 3)
    Me.cmdImport.Name = "cmdImport"
    Me.cmdImport.Size = New System.Drawing.Size(140, 26)
    Me.cmdImport.TabIndex = 17
    Me.cmdImport.Text = "Import from PCASE 2.09"
    Me.cmdImport.UseVisualStyleBackColor = True
    '
    'flpCommands
    '
    Me.flpCommands.Controls.Add(Me.cmdCancel)
    Me.flpCommands.Controls.Add(Me.cmdOK)
    Me.flpCommands.Controls.Add(Me.cmdImport)
    Me.flpCommands.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.flpCommands.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
    Me.flpCommands.Location = New System.Drawing.Point(0, 211)
    Me.flpCommands.Name = "flpCommands"
    Me.flpCommands.Size = New System.Drawing.Size(495, 38)
    Me.flpCommands.TabIndex = 19
    '
    'Evaluation_Projects_New
    '
    Me.AcceptButton = Me.cmdOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(495, 249)
    Me.Controls.Add(Me.flpCommands)
    Me.Controls.Add(Me.tlpMain)
    Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.Name = "Evaluation_Projects_New"
    Me.ShowIcon = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Create New Evaluation for a Site"
    Me.tlpMain.ResumeLayout(False)
    Me.tlpMain.PerformLayout()
    Me.flpCommands.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents lblProjName As System.Windows.Forms.Label
  Friend WithEvents lblDate As System.Windows.Forms.Label
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Public WithEvents dtpDefaultDate As System.Windows.Forms.DateTimePicker
  Public WithEvents txtProjName As System.Windows.Forms.TextBox
  Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents flpCommands As System.Windows.Forms.FlowLayoutPanel
  Public WithEvents optUseQueryTool As System.Windows.Forms.RadioButton
  Public WithEvents optIncludeAllSections As System.Windows.Forms.RadioButton
  Public WithEvents optStartEmpty As System.Windows.Forms.RadioButton
  Friend WithEvents cmdImport As System.Windows.Forms.Button
End Class
