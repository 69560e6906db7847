<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompatibilityOptions209
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompatibilityOptions209))
        Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.flpAll = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpCBRAndLE = New System.Windows.Forms.FlowLayoutPanel()
        Me.panelLE = New System.Windows.Forms.Panel()
        Me.optLEYULEA = New System.Windows.Forms.RadioButton()
        Me.optLEWES5 = New System.Windows.Forms.RadioButton()
        Me.cmdLEHelp = New System.Windows.Forms.Button()
        Me.lblLE = New System.Windows.Forms.Label()
        Me.panelCBR = New System.Windows.Forms.Panel()
        Me.optCBRBeta = New System.Windows.Forms.RadioButton()
        Me.optCBRAlpha = New System.Windows.Forms.RadioButton()
        Me.cmdCBRHelp = New System.Windows.Forms.Button()
        Me.lblCBR = New System.Windows.Forms.Label()
        Me.flpTire = New System.Windows.Forms.FlowLayoutPanel()
        Me.panelTire = New System.Windows.Forms.Panel()
        Me.optTireContactArea = New System.Windows.Forms.RadioButton()
        Me.optTireContactPressure = New System.Windows.Forms.RadioButton()
        Me.cmdTireHelp = New System.Windows.Forms.Button()
        Me.lblVehicle = New System.Windows.Forms.Label()
        Me.panelDummy = New System.Windows.Forms.Panel()
        Me.tlpAll.SuspendLayout()
        Me.flpAll.SuspendLayout()
        Me.flpCBRAndLE.SuspendLayout()
        Me.panelLE.SuspendLayout()
        Me.panelCBR.SuspendLayout()
        Me.flpTire.SuspendLayout()
        Me.panelTire.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpAll
        '
        Me.tlpAll.ColumnCount = 3
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpAll.Controls.Add(Me.cmdOK, 1, 1)
        Me.tlpAll.Controls.Add(Me.cmdCancel, 2, 1)
        Me.tlpAll.Controls.Add(Me.flpAll, 0, 0)
        Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAll.Location = New System.Drawing.Point(0, 0)
        Me.tlpAll.Name = "tlpAll"
        Me.tlpAll.RowCount = 2
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAll.Size = New System.Drawing.Size(296, 277)
        Me.tlpAll.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdOK.Location = New System.Drawing.Point(182, 249)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(48, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancel.Location = New System.Drawing.Point(236, 249)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'flpAll
        '
        Me.flpAll.AutoSize = True
        Me.tlpAll.SetColumnSpan(Me.flpAll, 3)
        Me.flpAll.Controls.Add(Me.flpCBRAndLE)
        Me.flpAll.Controls.Add(Me.flpTire)
        Me.flpAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpAll.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpAll.Location = New System.Drawing.Point(3, 3)
        Me.flpAll.Name = "flpAll"
        Me.flpAll.Size = New System.Drawing.Size(290, 240)
        Me.flpAll.TabIndex = 2
        '
        'flpCBRAndLE
        '
        Me.flpCBRAndLE.Controls.Add(Me.panelLE)
        Me.flpCBRAndLE.Controls.Add(Me.panelCBR)
        Me.flpCBRAndLE.Location = New System.Drawing.Point(3, 3)
        Me.flpCBRAndLE.Name = "flpCBRAndLE"
        Me.flpCBRAndLE.Size = New System.Drawing.Size(579, 110)
        Me.flpCBRAndLE.TabIndex = 1
        '
        'panelLE
        '
        Me.panelLE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelLE.Controls.Add(Me.optLEYULEA)
        Me.panelLE.Controls.Add(Me.optLEWES5)
        Me.panelLE.Controls.Add(Me.cmdLEHelp)
        Me.panelLE.Controls.Add(Me.lblLE)
        Me.panelLE.Location = New System.Drawing.Point(3, 3)
        Me.panelLE.Name = "panelLE"
        Me.panelLE.Size = New System.Drawing.Size(279, 107)
        Me.panelLE.TabIndex = 0
        '
        'optLEYULEA
        '
        Me.optLEYULEA.AutoSize = True
        Me.optLEYULEA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLEYULEA.Location = New System.Drawing.Point(6, 59)
        Me.optLEYULEA.Name = "optLEYULEA"
        Me.optLEYULEA.Size = New System.Drawing.Size(70, 20)
        Me.optLEYULEA.TabIndex = 109
        Me.optLEYULEA.TabStop = True
        Me.optLEYULEA.Text = "YULEA"
        Me.optLEYULEA.UseVisualStyleBackColor = True
        '
        'optLEWES5
        '
        Me.optLEWES5.AutoSize = True
        Me.optLEWES5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLEWES5.Location = New System.Drawing.Point(6, 33)
        Me.optLEWES5.Name = "optLEWES5"
        Me.optLEWES5.Size = New System.Drawing.Size(155, 20)
        Me.optLEWES5.TabIndex = 108
        Me.optLEWES5.TabStop = True
        Me.optLEWES5.Text = "WESDEF/WESPAVE"
        Me.optLEWES5.UseVisualStyleBackColor = True
        '
        'cmdLEHelp
        '
        Me.cmdLEHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLEHelp.Location = New System.Drawing.Point(251, 2)
        Me.cmdLEHelp.Name = "cmdLEHelp"
        Me.cmdLEHelp.Size = New System.Drawing.Size(23, 23)
        Me.cmdLEHelp.TabIndex = 105
        Me.cmdLEHelp.Text = "&?"
        Me.cmdLEHelp.UseVisualStyleBackColor = True
        '
        'lblLE
        '
        Me.lblLE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLE.Location = New System.Drawing.Point(3, 0)
        Me.lblLE.Name = "lblLE"
        Me.lblLE.Size = New System.Drawing.Size(271, 20)
        Me.lblLE.TabIndex = 0
        Me.lblLE.Text = "Layered Elastic Model"
        Me.lblLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelCBR
        '
        Me.panelCBR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelCBR.Controls.Add(Me.optCBRBeta)
        Me.panelCBR.Controls.Add(Me.optCBRAlpha)
        Me.panelCBR.Controls.Add(Me.cmdCBRHelp)
        Me.panelCBR.Controls.Add(Me.lblCBR)
        Me.panelCBR.Location = New System.Drawing.Point(288, 3)
        Me.panelCBR.Name = "panelCBR"
        Me.panelCBR.Size = New System.Drawing.Size(279, 107)
        Me.panelCBR.TabIndex = 1
        '
        'optCBRBeta
        '
        Me.optCBRBeta.AutoSize = True
        Me.optCBRBeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCBRBeta.Location = New System.Drawing.Point(15, 59)
        Me.optCBRBeta.Name = "optCBRBeta"
        Me.optCBRBeta.Size = New System.Drawing.Size(136, 20)
        Me.optCBRBeta.TabIndex = 108
        Me.optCBRBeta.TabStop = True
        Me.optCBRBeta.Text = "Beta-Alpha Hybrid"
        Me.optCBRBeta.UseVisualStyleBackColor = True
        '
        'optCBRAlpha
        '
        Me.optCBRAlpha.AutoSize = True
        Me.optCBRAlpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCBRAlpha.Location = New System.Drawing.Point(15, 33)
        Me.optCBRAlpha.Name = "optCBRAlpha"
        Me.optCBRAlpha.Size = New System.Drawing.Size(61, 20)
        Me.optCBRAlpha.TabIndex = 107
        Me.optCBRAlpha.TabStop = True
        Me.optCBRAlpha.Text = "Alpha"
        Me.optCBRAlpha.UseVisualStyleBackColor = True
        '
        'cmdCBRHelp
        '
        Me.cmdCBRHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCBRHelp.Location = New System.Drawing.Point(251, 0)
        Me.cmdCBRHelp.Name = "cmdCBRHelp"
        Me.cmdCBRHelp.Size = New System.Drawing.Size(23, 23)
        Me.cmdCBRHelp.TabIndex = 106
        Me.cmdCBRHelp.Text = "&?"
        Me.cmdCBRHelp.UseVisualStyleBackColor = True
        '
        'lblCBR
        '
        Me.lblCBR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCBR.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCBR.Location = New System.Drawing.Point(3, 0)
        Me.lblCBR.Name = "lblCBR"
        Me.lblCBR.Size = New System.Drawing.Size(271, 20)
        Me.lblCBR.TabIndex = 1
        Me.lblCBR.Text = "CBR Criteria"
        Me.lblCBR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'flpTire
        '
        Me.flpTire.Controls.Add(Me.panelTire)
        Me.flpTire.Controls.Add(Me.panelDummy)
        Me.flpTire.Location = New System.Drawing.Point(3, 119)
        Me.flpTire.Name = "flpTire"
        Me.flpTire.Size = New System.Drawing.Size(579, 112)
        Me.flpTire.TabIndex = 2
        '
        'panelTire
        '
        Me.panelTire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelTire.Controls.Add(Me.optTireContactArea)
        Me.panelTire.Controls.Add(Me.optTireContactPressure)
        Me.panelTire.Controls.Add(Me.cmdTireHelp)
        Me.panelTire.Controls.Add(Me.lblVehicle)
        Me.panelTire.Location = New System.Drawing.Point(3, 3)
        Me.panelTire.Name = "panelTire"
        Me.panelTire.Size = New System.Drawing.Size(279, 107)
        Me.panelTire.TabIndex = 1
        '
        'optTireContactArea
        '
        Me.optTireContactArea.AutoSize = True
        Me.optTireContactArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTireContactArea.Location = New System.Drawing.Point(6, 57)
        Me.optTireContactArea.Name = "optTireContactArea"
        Me.optTireContactArea.Size = New System.Drawing.Size(237, 20)
        Me.optTireContactArea.TabIndex = 109
        Me.optTireContactArea.TabStop = True
        Me.optTireContactArea.Text = "Assume Constant Tire Contact Area"
        Me.optTireContactArea.UseVisualStyleBackColor = True
        '
        'optTireContactPressure
        '
        Me.optTireContactPressure.AutoSize = True
        Me.optTireContactPressure.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTireContactPressure.Location = New System.Drawing.Point(6, 31)
        Me.optTireContactPressure.Name = "optTireContactPressure"
        Me.optTireContactPressure.Size = New System.Drawing.Size(262, 20)
        Me.optTireContactPressure.TabIndex = 108
        Me.optTireContactPressure.TabStop = True
        Me.optTireContactPressure.Text = "Assume Constant Tire Contact Pressure"
        Me.optTireContactPressure.UseVisualStyleBackColor = True
        '
        'cmdTireHelp
        '
        Me.cmdTireHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTireHelp.Location = New System.Drawing.Point(251, 2)
        Me.cmdTireHelp.Name = "cmdTireHelp"
        Me.cmdTireHelp.Size = New System.Drawing.Size(23, 23)
        Me.cmdTireHelp.TabIndex = 105
        Me.cmdTireHelp.Text = "&?"
        Me.cmdTireHelp.UseVisualStyleBackColor = True
        '
        'lblVehicle
        '
        Me.lblVehicle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVehicle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVehicle.Location = New System.Drawing.Point(3, 0)
        Me.lblVehicle.Name = "lblVehicle"
        Me.lblVehicle.Size = New System.Drawing.Size(271, 20)
        Me.lblVehicle.TabIndex = 0
        Me.lblVehicle.Text = "Tire Contact Option"
        Me.lblVehicle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelDummy
        '
        Me.panelDummy.Location = New System.Drawing.Point(288, 3)
        Me.panelDummy.Name = "panelDummy"
        Me.panelDummy.Size = New System.Drawing.Size(282, 107)
        Me.panelDummy.TabIndex = 2
        Me.panelDummy.Visible = False
        '
        'frmCompatibilityOptions209
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(296, 277)
        Me.ControlBox = False
        Me.Controls.Add(Me.tlpAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompatibilityOptions209"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PCASE 2.09 Compatibility Settings"
        Me.tlpAll.ResumeLayout(False)
        Me.tlpAll.PerformLayout()
        Me.flpAll.ResumeLayout(False)
        Me.flpCBRAndLE.ResumeLayout(False)
        Me.panelLE.ResumeLayout(False)
        Me.panelLE.PerformLayout()
        Me.panelCBR.ResumeLayout(False)
        Me.panelCBR.PerformLayout()
        Me.flpTire.ResumeLayout(False)
        Me.panelTire.ResumeLayout(False)
        Me.panelTire.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents flpAll As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpCBRAndLE As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panelLE As System.Windows.Forms.Panel
    Friend WithEvents panelCBR As System.Windows.Forms.Panel
    Friend WithEvents lblLE As System.Windows.Forms.Label
    Friend WithEvents lblCBR As System.Windows.Forms.Label
    Friend WithEvents cmdLEHelp As System.Windows.Forms.Button
    Friend WithEvents cmdCBRHelp As System.Windows.Forms.Button
    Friend WithEvents flpTire As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panelTire As System.Windows.Forms.Panel
    Friend WithEvents cmdTireHelp As System.Windows.Forms.Button
    Friend WithEvents lblVehicle As System.Windows.Forms.Label
    Friend WithEvents panelDummy As System.Windows.Forms.Panel
    Friend WithEvents optLEYULEA As System.Windows.Forms.RadioButton
    Friend WithEvents optLEWES5 As System.Windows.Forms.RadioButton
    Friend WithEvents optCBRBeta As System.Windows.Forms.RadioButton
    Friend WithEvents optCBRAlpha As System.Windows.Forms.RadioButton
    Friend WithEvents optTireContactArea As System.Windows.Forms.RadioButton
    Friend WithEvents optTireContactPressure As System.Windows.Forms.RadioButton
End Class
