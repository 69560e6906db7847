<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditVehicles_AddTire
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
    Me.txtX = New System.Windows.Forms.TextBox()
    Me.chkNoseGear = New System.Windows.Forms.CheckBox()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdOk = New System.Windows.Forms.Button()
    Me.lblY = New System.Windows.Forms.Label()
    Me.lblX = New System.Windows.Forms.Label()
    Me.txtY = New System.Windows.Forms.TextBox()
    Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
    Me.flpY = New System.Windows.Forms.FlowLayoutPanel()
    Me.lblYUnits = New System.Windows.Forms.Label()
    Me.flpX = New System.Windows.Forms.FlowLayoutPanel()
    Me.lblXUnits = New System.Windows.Forms.Label()
    Me.chkMirrored = New System.Windows.Forms.CheckBox()
    Me.pbMirrorInfo = New System.Windows.Forms.PictureBox()
    Me.tlpAll.SuspendLayout()
    Me.flpY.SuspendLayout()
    Me.flpX.SuspendLayout()
    CType(Me.pbMirrorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtX
    '
    Me.txtX.Location = New System.Drawing.Point(3, 3)
    Me.txtX.Name = "txtX"
    Me.txtX.Size = New System.Drawing.Size(100, 26)
    Me.txtX.TabIndex = 0
    '
    'chkNoseGear
    '
    Me.chkNoseGear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.chkNoseGear.AutoSize = True
    Me.chkNoseGear.Location = New System.Drawing.Point(13, 129)
    Me.chkNoseGear.Name = "chkNoseGear"
    Me.chkNoseGear.Size = New System.Drawing.Size(112, 24)
    Me.chkNoseGear.TabIndex = 2
    Me.chkNoseGear.Text = "Nose Gear"
    Me.chkNoseGear.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(582, 111)
    Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(120, 40)
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdOk
    '
    Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOk.Location = New System.Drawing.Point(408, 111)
    Me.cmdOk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.cmdOk.Name = "cmdOk"
    Me.cmdOk.Size = New System.Drawing.Size(120, 40)
    Me.cmdOk.TabIndex = 4
    Me.cmdOk.Text = "&Ok"
    Me.cmdOk.UseVisualStyleBackColor = True
    '
    'lblY
    '
    Me.lblY.AutoSize = True
    Me.lblY.Location = New System.Drawing.Point(187, 10)
    Me.lblY.Name = "lblY"
    Me.lblY.Size = New System.Drawing.Size(24, 20)
    Me.lblY.TabIndex = 5
    Me.lblY.Text = "Y:"
    '
    'lblX
    '
    Me.lblX.AutoSize = True
    Me.lblX.Location = New System.Drawing.Point(13, 10)
    Me.lblX.Name = "lblX"
    Me.lblX.Size = New System.Drawing.Size(24, 20)
    Me.lblX.TabIndex = 6
    Me.lblX.Text = "X:"
    '
    'txtY
    '
    Me.txtY.Location = New System.Drawing.Point(3, 3)
    Me.txtY.Name = "txtY"
    Me.txtY.Size = New System.Drawing.Size(100, 26)
    Me.txtY.TabIndex = 7
    '
    'tlpAll
    '
    Me.tlpAll.ColumnCount = 4
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.tlpAll.Controls.Add(Me.pbMirrorInfo, 1, 2)
    Me.tlpAll.Controls.Add(Me.lblX, 0, 0)
    Me.tlpAll.Controls.Add(Me.cmdCancel, 3, 3)
    Me.tlpAll.Controls.Add(Me.cmdOk, 2, 3)
    Me.tlpAll.Controls.Add(Me.lblY, 1, 0)
    Me.tlpAll.Controls.Add(Me.chkNoseGear, 0, 3)
    Me.tlpAll.Controls.Add(Me.flpY, 1, 1)
    Me.tlpAll.Controls.Add(Me.flpX, 0, 1)
    Me.tlpAll.Controls.Add(Me.chkMirrored, 0, 2)
    Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlpAll.Location = New System.Drawing.Point(0, 0)
    Me.tlpAll.Name = "tlpAll"
    Me.tlpAll.Padding = New System.Windows.Forms.Padding(10, 10, 10, 10)
    Me.tlpAll.RowCount = 4
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpAll.Size = New System.Drawing.Size(716, 166)
    Me.tlpAll.TabIndex = 8
    '
    'flpY
    '
    Me.flpY.AutoSize = True
    Me.flpY.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.flpY.Controls.Add(Me.txtY)
    Me.flpY.Controls.Add(Me.lblYUnits)
    Me.flpY.Location = New System.Drawing.Point(187, 33)
    Me.flpY.Name = "flpY"
    Me.flpY.Size = New System.Drawing.Size(137, 32)
    Me.flpY.TabIndex = 10
    '
    'lblYUnits
    '
    Me.lblYUnits.AutoSize = True
    Me.lblYUnits.Location = New System.Drawing.Point(109, 0)
    Me.lblYUnits.Name = "lblYUnits"
    Me.lblYUnits.Size = New System.Drawing.Size(25, 20)
    Me.lblYUnits.TabIndex = 8
    Me.lblYUnits.Text = "in."
    '
    'flpX
    '
    Me.flpX.AutoSize = True
    Me.flpX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.flpX.Controls.Add(Me.txtX)
    Me.flpX.Controls.Add(Me.lblXUnits)
    Me.flpX.Location = New System.Drawing.Point(13, 33)
    Me.flpX.Name = "flpX"
    Me.flpX.Size = New System.Drawing.Size(137, 32)
    Me.flpX.TabIndex = 9
    '
    'lblXUnits
    '
    Me.lblXUnits.AutoSize = True
    Me.lblXUnits.Location = New System.Drawing.Point(109, 0)
    Me.lblXUnits.Name = "lblXUnits"
    Me.lblXUnits.Size = New System.Drawing.Size(25, 20)
    Me.lblXUnits.TabIndex = 9
    Me.lblXUnits.Text = "in."
    '
    'chkMirrored
    '
    Me.chkMirrored.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.chkMirrored.AutoSize = True
    Me.chkMirrored.Location = New System.Drawing.Point(13, 79)
    Me.chkMirrored.Name = "chkMirrored"
    Me.chkMirrored.Size = New System.Drawing.Size(93, 24)
    Me.chkMirrored.TabIndex = 11
    Me.chkMirrored.Text = "Mirrored"
    Me.chkMirrored.UseVisualStyleBackColor = True
    '
    'pbMirrorInfo
    '
    Me.pbMirrorInfo.Image = My.Resources.Resources.BlueInfo
    Me.pbMirrorInfo.Location = New System.Drawing.Point(188, 73)
    Me.pbMirrorInfo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.pbMirrorInfo.Name = "pbMirrorInfo"
    Me.pbMirrorInfo.Size = New System.Drawing.Size(32, 28)
    Me.pbMirrorInfo.TabIndex = 103
    Me.pbMirrorInfo.TabStop = False
    '
    'EditVehicles_AddTire
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(716, 166)
    Me.Controls.Add(Me.tlpAll)
    Me.Name = "EditVehicles_AddTire"
    Me.ShowIcon = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Add Tire"
    Me.tlpAll.ResumeLayout(False)
    Me.tlpAll.PerformLayout()
    Me.flpY.ResumeLayout(False)
    Me.flpY.PerformLayout()
    Me.flpX.ResumeLayout(False)
    Me.flpX.PerformLayout()
    CType(Me.pbMirrorInfo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents txtX As System.Windows.Forms.TextBox
  Friend WithEvents chkNoseGear As System.Windows.Forms.CheckBox
  Private WithEvents cmdCancel As System.Windows.Forms.Button
  Private WithEvents cmdOk As System.Windows.Forms.Button
  Friend WithEvents lblY As System.Windows.Forms.Label
  Friend WithEvents lblX As System.Windows.Forms.Label
  Friend WithEvents txtY As System.Windows.Forms.TextBox
  Friend WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents flpY As System.Windows.Forms.FlowLayoutPanel
  Friend WithEvents lblYUnits As System.Windows.Forms.Label
  Friend WithEvents flpX As System.Windows.Forms.FlowLayoutPanel
  Friend WithEvents lblXUnits As System.Windows.Forms.Label
  Friend WithEvents chkMirrored As System.Windows.Forms.CheckBox
  Friend WithEvents pbMirrorInfo As System.Windows.Forms.PictureBox
End Class
