<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditVehicles_PassToCoverage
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
        Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.gbFlexible = New System.Windows.Forms.GroupBox()
        Me.gbRigid = New System.Windows.Forms.GroupBox()
        Me.lblArea1Flex = New System.Windows.Forms.Label()
        Me.lblArea2Flex = New System.Windows.Forms.Label()
        Me.lblArea3Flex = New System.Windows.Forms.Label()
        Me.lblArea4Flex = New System.Windows.Forms.Label()
        Me.lblArea4Rigid = New System.Windows.Forms.Label()
        Me.lblArea3Rigid = New System.Windows.Forms.Label()
        Me.lblArea2Rigid = New System.Windows.Forms.Label()
        Me.lblArea1Rigid = New System.Windows.Forms.Label()
        Me.lblArea1FlexPC = New System.Windows.Forms.Label()
        Me.lblArea2FlexPC = New System.Windows.Forms.Label()
        Me.lblArea3FlexPC = New System.Windows.Forms.Label()
        Me.lblArea4FlexPC = New System.Windows.Forms.Label()
        Me.lblArea1RigidPC = New System.Windows.Forms.Label()
        Me.lblArea2RigidPC = New System.Windows.Forms.Label()
        Me.lblArea3RigidPC = New System.Windows.Forms.Label()
        Me.lblArea4RigidPC = New System.Windows.Forms.Label()
        Me.lblVehicle = New System.Windows.Forms.Label()
        Me.tlpAll.SuspendLayout()
        Me.gbFlexible.SuspendLayout()
        Me.gbRigid.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpAll
        '
        Me.tlpAll.ColumnCount = 2
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAll.Controls.Add(Me.gbRigid, 0, 2)
        Me.tlpAll.Controls.Add(Me.cmdClose, 1, 3)
        Me.tlpAll.Controls.Add(Me.gbFlexible, 0, 1)
        Me.tlpAll.Controls.Add(Me.lblVehicle, 0, 0)
        Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAll.Location = New System.Drawing.Point(0, 0)
        Me.tlpAll.Name = "tlpAll"
        Me.tlpAll.RowCount = 4
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAll.Size = New System.Drawing.Size(348, 259)
        Me.tlpAll.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(281, 232)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 23)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "OK"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'gbFlexible
        '
        Me.tlpAll.SetColumnSpan(Me.gbFlexible, 2)
        Me.gbFlexible.Controls.Add(Me.lblArea4FlexPC)
        Me.gbFlexible.Controls.Add(Me.lblArea3FlexPC)
        Me.gbFlexible.Controls.Add(Me.lblArea2FlexPC)
        Me.gbFlexible.Controls.Add(Me.lblArea1FlexPC)
        Me.gbFlexible.Controls.Add(Me.lblArea4Flex)
        Me.gbFlexible.Controls.Add(Me.lblArea3Flex)
        Me.gbFlexible.Controls.Add(Me.lblArea2Flex)
        Me.gbFlexible.Controls.Add(Me.lblArea1Flex)
        Me.gbFlexible.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbFlexible.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbFlexible.Location = New System.Drawing.Point(3, 24)
        Me.gbFlexible.Name = "gbFlexible"
        Me.gbFlexible.Size = New System.Drawing.Size(342, 98)
        Me.gbFlexible.TabIndex = 1
        Me.gbFlexible.TabStop = False
        Me.gbFlexible.Text = "Flexible Pavements"
        '
        'gbRigid
        '
        Me.tlpAll.SetColumnSpan(Me.gbRigid, 2)
        Me.gbRigid.Controls.Add(Me.lblArea4RigidPC)
        Me.gbRigid.Controls.Add(Me.lblArea3RigidPC)
        Me.gbRigid.Controls.Add(Me.lblArea2RigidPC)
        Me.gbRigid.Controls.Add(Me.lblArea1RigidPC)
        Me.gbRigid.Controls.Add(Me.lblArea4Rigid)
        Me.gbRigid.Controls.Add(Me.lblArea3Rigid)
        Me.gbRigid.Controls.Add(Me.lblArea2Rigid)
        Me.gbRigid.Controls.Add(Me.lblArea1Rigid)
        Me.gbRigid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRigid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbRigid.Location = New System.Drawing.Point(3, 128)
        Me.gbRigid.Name = "gbRigid"
        Me.gbRigid.Size = New System.Drawing.Size(342, 98)
        Me.gbRigid.TabIndex = 2
        Me.gbRigid.TabStop = False
        Me.gbRigid.Text = "Rigid Pavements"
        '
        'lblArea1Flex
        '
        Me.lblArea1Flex.AutoSize = True
        Me.lblArea1Flex.Location = New System.Drawing.Point(28, 27)
        Me.lblArea1Flex.Name = "lblArea1Flex"
        Me.lblArea1Flex.Size = New System.Drawing.Size(45, 13)
        Me.lblArea1Flex.TabIndex = 0
        Me.lblArea1Flex.Text = "Area A"
        '
        'lblArea2Flex
        '
        Me.lblArea2Flex.AutoSize = True
        Me.lblArea2Flex.Location = New System.Drawing.Point(28, 63)
        Me.lblArea2Flex.Name = "lblArea2Flex"
        Me.lblArea2Flex.Size = New System.Drawing.Size(45, 13)
        Me.lblArea2Flex.TabIndex = 1
        Me.lblArea2Flex.Text = "Area A"
        '
        'lblArea3Flex
        '
        Me.lblArea3Flex.AutoSize = True
        Me.lblArea3Flex.Location = New System.Drawing.Point(175, 27)
        Me.lblArea3Flex.Name = "lblArea3Flex"
        Me.lblArea3Flex.Size = New System.Drawing.Size(45, 13)
        Me.lblArea3Flex.TabIndex = 2
        Me.lblArea3Flex.Text = "Area A"
        '
        'lblArea4Flex
        '
        Me.lblArea4Flex.AutoSize = True
        Me.lblArea4Flex.Location = New System.Drawing.Point(175, 63)
        Me.lblArea4Flex.Name = "lblArea4Flex"
        Me.lblArea4Flex.Size = New System.Drawing.Size(45, 13)
        Me.lblArea4Flex.TabIndex = 3
        Me.lblArea4Flex.Text = "Area A"
        '
        'lblArea4Rigid
        '
        Me.lblArea4Rigid.AutoSize = True
        Me.lblArea4Rigid.Location = New System.Drawing.Point(175, 62)
        Me.lblArea4Rigid.Name = "lblArea4Rigid"
        Me.lblArea4Rigid.Size = New System.Drawing.Size(45, 13)
        Me.lblArea4Rigid.TabIndex = 7
        Me.lblArea4Rigid.Text = "Area A"
        '
        'lblArea3Rigid
        '
        Me.lblArea3Rigid.AutoSize = True
        Me.lblArea3Rigid.Location = New System.Drawing.Point(175, 26)
        Me.lblArea3Rigid.Name = "lblArea3Rigid"
        Me.lblArea3Rigid.Size = New System.Drawing.Size(45, 13)
        Me.lblArea3Rigid.TabIndex = 6
        Me.lblArea3Rigid.Text = "Area A"
        '
        'lblArea2Rigid
        '
        Me.lblArea2Rigid.AutoSize = True
        Me.lblArea2Rigid.Location = New System.Drawing.Point(28, 62)
        Me.lblArea2Rigid.Name = "lblArea2Rigid"
        Me.lblArea2Rigid.Size = New System.Drawing.Size(45, 13)
        Me.lblArea2Rigid.TabIndex = 5
        Me.lblArea2Rigid.Text = "Area A"
        '
        'lblArea1Rigid
        '
        Me.lblArea1Rigid.AutoSize = True
        Me.lblArea1Rigid.Location = New System.Drawing.Point(28, 26)
        Me.lblArea1Rigid.Name = "lblArea1Rigid"
        Me.lblArea1Rigid.Size = New System.Drawing.Size(45, 13)
        Me.lblArea1Rigid.TabIndex = 4
        Me.lblArea1Rigid.Text = "Area A"
        '
        'lblArea1FlexPC
        '
        Me.lblArea1FlexPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea1FlexPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea1FlexPC.Location = New System.Drawing.Point(89, 26)
        Me.lblArea1FlexPC.Name = "lblArea1FlexPC"
        Me.lblArea1FlexPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea1FlexPC.TabIndex = 4
        '
        'lblArea2FlexPC
        '
        Me.lblArea2FlexPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea2FlexPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea2FlexPC.Location = New System.Drawing.Point(89, 62)
        Me.lblArea2FlexPC.Name = "lblArea2FlexPC"
        Me.lblArea2FlexPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea2FlexPC.TabIndex = 5
        '
        'lblArea3FlexPC
        '
        Me.lblArea3FlexPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea3FlexPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea3FlexPC.Location = New System.Drawing.Point(230, 26)
        Me.lblArea3FlexPC.Name = "lblArea3FlexPC"
        Me.lblArea3FlexPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea3FlexPC.TabIndex = 6
        '
        'lblArea4FlexPC
        '
        Me.lblArea4FlexPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea4FlexPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea4FlexPC.Location = New System.Drawing.Point(230, 62)
        Me.lblArea4FlexPC.Name = "lblArea4FlexPC"
        Me.lblArea4FlexPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea4FlexPC.TabIndex = 7
        '
        'lblArea1RigidPC
        '
        Me.lblArea1RigidPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea1RigidPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea1RigidPC.Location = New System.Drawing.Point(89, 26)
        Me.lblArea1RigidPC.Name = "lblArea1RigidPC"
        Me.lblArea1RigidPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea1RigidPC.TabIndex = 8
        '
        'lblArea2RigidPC
        '
        Me.lblArea2RigidPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea2RigidPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea2RigidPC.Location = New System.Drawing.Point(89, 62)
        Me.lblArea2RigidPC.Name = "lblArea2RigidPC"
        Me.lblArea2RigidPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea2RigidPC.TabIndex = 9
        '
        'lblArea3RigidPC
        '
        Me.lblArea3RigidPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea3RigidPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea3RigidPC.Location = New System.Drawing.Point(230, 25)
        Me.lblArea3RigidPC.Name = "lblArea3RigidPC"
        Me.lblArea3RigidPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea3RigidPC.TabIndex = 10
        '
        'lblArea4RigidPC
        '
        Me.lblArea4RigidPC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArea4RigidPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea4RigidPC.Location = New System.Drawing.Point(230, 61)
        Me.lblArea4RigidPC.Name = "lblArea4RigidPC"
        Me.lblArea4RigidPC.Size = New System.Drawing.Size(67, 25)
        Me.lblArea4RigidPC.TabIndex = 11
        '
        'lblVehicle
        '
        Me.lblVehicle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpAll.SetColumnSpan(Me.lblVehicle, 2)
        Me.lblVehicle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVehicle.Location = New System.Drawing.Point(3, 0)
        Me.lblVehicle.Name = "lblVehicle"
        Me.lblVehicle.Size = New System.Drawing.Size(342, 21)
        Me.lblVehicle.TabIndex = 3
        Me.lblVehicle.Text = "<Vehicle name goes here>"
        Me.lblVehicle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EditVehicles_PassToCoverage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(348, 259)
        Me.Controls.Add(Me.tlpAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditVehicles_PassToCoverage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.tlpAll.ResumeLayout(False)
        Me.gbFlexible.ResumeLayout(False)
        Me.gbFlexible.PerformLayout()
        Me.gbRigid.ResumeLayout(False)
        Me.gbRigid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbRigid As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents gbFlexible As System.Windows.Forms.GroupBox
    Friend WithEvents lblArea4RigidPC As System.Windows.Forms.Label
    Friend WithEvents lblArea3RigidPC As System.Windows.Forms.Label
    Friend WithEvents lblArea2RigidPC As System.Windows.Forms.Label
    Friend WithEvents lblArea1RigidPC As System.Windows.Forms.Label
    Friend WithEvents lblArea4Rigid As System.Windows.Forms.Label
    Friend WithEvents lblArea3Rigid As System.Windows.Forms.Label
    Friend WithEvents lblArea2Rigid As System.Windows.Forms.Label
    Friend WithEvents lblArea1Rigid As System.Windows.Forms.Label
    Friend WithEvents lblArea4FlexPC As System.Windows.Forms.Label
    Friend WithEvents lblArea3FlexPC As System.Windows.Forms.Label
    Friend WithEvents lblArea2FlexPC As System.Windows.Forms.Label
    Friend WithEvents lblArea1FlexPC As System.Windows.Forms.Label
    Friend WithEvents lblArea4Flex As System.Windows.Forms.Label
    Friend WithEvents lblArea3Flex As System.Windows.Forms.Label
    Friend WithEvents lblArea2Flex As System.Windows.Forms.Label
    Friend WithEvents lblArea1Flex As System.Windows.Forms.Label
    Friend WithEvents lblVehicle As System.Windows.Forms.Label

End Class
